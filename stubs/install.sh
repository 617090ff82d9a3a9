#!/usr/bin/env bash
# Installer stand-in: the product's real installer is not to be had here. This script does what
# an install leaves behind, on this machine under Mono: it writes the install keys into Mono's
# registry (files under /etc/mono/registry, LocalMachine) and lays out the install folders under
# the built install folder. The serial is written as NOT yet registered (ais1SNo = 0), so the
# launcher asks for it at its first start. It also makes the main program's database from the
# schema shipped beside it. No other product is installed by it, so the
# flasmmaker and accessmaker keys are left as they are.
# Usage: stubs/install.sh [install folder, default: out]
set -eu
out=$(cd "${1:-$(dirname "$0")/../out}" && pwd)
reg=/etc/mono/registry/LocalMachine/software/sharp/ais1
mkdir -p "$reg" "$out/site" "$out/backup"
cat > "$reg/values.xml" <<XML
<values>
<value name="ais1SNo" type="string">0</value>
<value name="ais1Dir" type="string">$out/</value>
<value name="Ais1Ver" type="string">1.00.03</value>
</values>
XML
# The database, made from the schema that ships with the main program, unless one is there.
[ -e "$out/sys/ais1.db" ] || sqlite3 "$out/sys/ais1.db" < "$out/sys/schema.sql"
echo "installed into $out (serial not registered)"

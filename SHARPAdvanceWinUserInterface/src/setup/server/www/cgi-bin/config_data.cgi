# Site data settings. site_version is the version of the site data that the program makes;
# downloading a site checks it against this file in sys/setup.
site_version=1.00.04

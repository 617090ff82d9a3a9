using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace CsTests
{
	/// <summary>
	/// Answers the modal windows (dialogs and message boxes) that the code under test opens: each
	/// open one that is not yet answered is handed to the next step, in order, and its title is
	/// recorded. A step that opens another modal window is answered by the following steps while
	/// it waits; a window that a step leaves open gets the next step after that.
	/// </summary>
	public sealed class ModalDriver : IDisposable
	{
		private readonly Timer timer = new Timer { Interval = 50 };
		private readonly Queue<Action<Form>> steps;
		private static readonly Dictionary<Action<Form>, Func<Form, bool>> conditions = new Dictionary<Action<Form>, Func<Form, bool>>();
		private readonly HashSet<Form> running = new HashSet<Form>();
		public readonly List<string> Titles = new List<string>();

		public ModalDriver(params Action<Form>[] stepList)
		{
			steps = new Queue<Action<Form>>(stepList);
			timer.Tick += delegate { Step(); };
			timer.Start();
		}

		private void Step()
		{
			Form top = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && f.DialogResult == DialogResult.None && !running.Contains(f));
			Func<Form, bool> ready;
			if (top == null || steps.Count == 0 || (conditions.TryGetValue(steps.Peek(), out ready) && !ready(top)))
				return;
			running.Add(top);
			Titles.Add(top.Text);
			Action<Form> step = steps.Dequeue();
			// Run outside the tick: the timer does not tick again while its handler runs, and
			// the step may wait in a modal window of its own.
			top.BeginInvoke((MethodInvoker)delegate
			{
				try
				{
					step(top);
				}
				finally
				{
					running.Remove(top);
				}
			});
		}

		public void Dispose()
		{
			timer.Dispose();
		}

		/// <summary>A step that waits until ready holds for the top window.</summary>
		public static Action<Form> When(Func<Form, bool> ready, Action<Form> step)
		{
			Action<Form> conditional = f => step(f);
			conditions[conditional] = ready;
			return conditional;
		}

		/// <summary>A step that presses the window's button of that name (or text).</summary>
		public static Action<Form> Press(string button)
		{
			return f => Control<Button>(f, button).PerformClick();
		}

		/// <summary>A step that closes a message box or dialog with the given answer.</summary>
		public static Action<Form> Answer(DialogResult result)
		{
			return f => { f.DialogResult = result; f.Close(); };
		}

		public static T Control<T>(Form form, string nameOrText) where T : Control
		{
			return All(form).OfType<T>().First(c => c.Name == nameOrText || c.Text == nameOrText);
		}

		private static IEnumerable<Control> All(Control parent)
		{
			foreach (Control child in parent.Controls)
			{
				yield return child;
				foreach (Control grandChild in All(child))
					yield return grandChild;
			}
		}
	}
}

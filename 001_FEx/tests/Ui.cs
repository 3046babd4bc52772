using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;

namespace FEx.Tests
{
	/// <summary>
	/// Runs the windows of the tests on one thread with its own message loop, as the program runs
	/// them, and answers the modal boxes they open.
	/// </summary>
	static class Ui
	{
		static Control marshal;

		static Ui()
		{
			// The thread touches no static field of this class, which is still being initialized.
			Control control = null;
			using (ManualResetEventSlim ready = new ManualResetEventSlim())
			{
				Thread thread = new Thread(() =>
				{
					control = new Control();
					IntPtr handle = control.Handle;
					ready.Set();
					Application.Run();
				});
				thread.SetApartmentState(ApartmentState.STA);
				thread.IsBackground = true;
				thread.Start();
				ready.Wait();
			}
			marshal = control;
		}

		public static void Run(Action action)
		{
			Exception error = null;
			marshal.Invoke(new MethodInvoker(() =>
			{
				try { action(); }
				catch (Exception ex) { error = ex; }
			}));
			if (error != null)
			{
				ExceptionDispatchInfo.Capture(error).Throw();
			}
		}

		public static T Get<T>(Func<T> func)
		{
			T result = default(T);
			Run(() => result = func());
			return result;
		}

		/// <summary>
		/// Runs the action and clicks the button with this text on each modal window it opens;
		/// returns the captions of those windows.
		/// </summary>
		public static List<string> Answering(string button, Action action)
		{
			List<string> captions = new List<string>();
			Run(() =>
			{
				using (System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 200 })
				{
					timer.Tick += (s, e) =>
					{
						foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToArray())
						{
							Button b = Find<Button>(form).FirstOrDefault(x => x.Text.Replace("&", "") == button);
							if (b != null)
							{
								captions.Add(form.Text);
								b.PerformClick();
							}
						}
					};
					timer.Start();
					action();
				}
			});
			return captions;
		}

		public static IEnumerable<T> Find<T>(Control parent)
		{
			foreach (Control c in parent.Controls)
			{
				if (c is T) { yield return (T)(object)c; }
				foreach (T inner in Find<T>(c)) { yield return inner; }
			}
		}

		public static IEnumerable<TreeNode> All(TreeNodeCollection nodes)
		{
			foreach (TreeNode node in nodes)
			{
				yield return node;
				foreach (TreeNode inner in All(node.Nodes)) { yield return inner; }
			}
		}

		public static T Named<T>(Control parent, string name) where T : Control
		{
			return (T)parent.Controls.Find(name, true).Single();
		}

		/// <summary>
		/// Calls a protected handler of a control, as a mouse or key event reaches it.
		/// </summary>
		public static void Raise(Control control, Type declaring, string method, EventArgs e)
		{
			declaring.GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { e.GetType() }, null).Invoke(control, new object[] { e });
		}
	}
}

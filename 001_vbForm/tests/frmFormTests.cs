using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace vbForm
{
	public class frmFormTests
	{
		// Runs frmForm.Main and, once its window is up, hands that window to the job; then closes it
		// and any form that a failed job left open, so that the next test's Main can end.
		static void RunMain(Action<Form> job)
		{
			Exception error = null;
			var timer = new Timer { Interval = 100 };
			timer.Tick += (sender, e) =>
			{
				timer.Stop();
				var form = Application.OpenForms[0];
				try { job(form); } catch (Exception ex) { error = ex; }
				foreach (var open in Application.OpenForms.Cast<Form>().Reverse().ToArray()) open.Close();
			};
			timer.Start();
			frmForm.Main();
			if (error != null) throw new Exception(error.Message, error);
		}

		// A click ends in MouseUp; raising it runs the handlers that frmForm hooks.
		static void MouseUp(Control control)
		{
			typeof(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(control, new object[] { new MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0) });
		}

		static Form Opened(string title)
		{
			return Application.OpenForms.Cast<Form>().Single(form => form.Text == title);
		}

		[Fact]
		public void MainShowsTheFormWithItsLabel()
		{
			RunMain(form =>
			{
				Assert.Equal("VB Form", form.Text);
				Assert.Equal("クリックするとフォームを作成します。", form.Controls["lblCaption"].Text);
			});
		}

		[Fact]
		public void ClicksOpenFormsNumberedPerForm()
		{
			RunMain(form =>
			{
				MouseUp(form);
				MouseUp(form.Controls["lblCaption"]);
				MouseUp(Opened("VB Form - 1"));
				Assert.True(Opened("VB Form - 2").Visible);
				Assert.True(Opened("VB Form - 1 - 1").Visible);
			});
		}

		[Fact]
		public void DisposingAFormClosesTheFormsItOpened()
		{
			RunMain(form =>
			{
				MouseUp(form);
				var child = Opened("VB Form - 1");
				MouseUp(child);
				MouseUp(child);
				var grandchildren = new[] { Opened("VB Form - 1 - 1"), Opened("VB Form - 1 - 2") };
				child.Dispose();
				Assert.All(grandchildren, grandchild => Assert.True(grandchild.IsDisposed));
				Assert.False(form.IsDisposed);
			});
		}
	}
}

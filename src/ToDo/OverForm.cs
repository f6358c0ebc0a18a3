using System;
using System.Windows.Forms;

namespace Todo
{
	/// <summary>
	/// An all but transparent window laid over the strip, so that a click anywhere on it arrives
	/// (the strip's own white is its TransparencyKey). MainForm gives it the strip's bounds and
	/// handles its MouseClick.
	/// </summary>
	public class OverForm : Form
	{
		public OverForm(MainForm mainForm)
		{
			Owner = mainForm;
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			TopMost = true;
			StartPosition = FormStartPosition.Manual;
			Opacity = 0.01;
		}

		// A window manager frames the overlay anew each time it is shown and copies the opacity to
		// that frame only when it changes; it activates the overlay once the frame is there.
		protected override void OnActivated(EventArgs e)
		{
			base.OnActivated(e);
			Opacity = Opacity;
		}
	}
}

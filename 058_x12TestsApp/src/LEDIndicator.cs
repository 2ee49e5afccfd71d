/*
 * Paints a label as a round lamp: a black outline, filled with ForeColor while Checked is true.
 */
using System.Drawing;
using System.Windows.Forms;

namespace x12TestsApp
{
	public class LEDIndicator : Label
	{
		private bool _checked = true;

		public bool Checked
		{
			get { return this._checked; }
			set
			{
				this._checked = value;
				Refresh();
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle rc = Rectangle.Inflate(ClientRectangle, -1, -1);
			// Inflate gives (1,1,w-2,h-2), and zeroing the origin pins the circle to the top-left
			// corner.
			rc.X = 0;
			rc.Y = 0;
			e.Graphics.DrawEllipse(Pens.Black, rc);
			if (_checked)
			{
				Brush brBrush = new SolidBrush(ForeColor);
				e.Graphics.FillEllipse(brBrush, Rectangle.Inflate(
				rc, -1, -1));
			}
		}

	}
}

// Stands in for IMSSwitch.IMSSwitch, the switch control of the IMSSwitch library that 004_ELLETRO
// and 006_TORLATO use for their outputs. Not served by any registry; built on 007's Switch, with
// only the member they call beyond it: Text_Off, the caption shown while the switch is off (Text
// while on).
using System.Drawing;
using System.Windows.Forms;

namespace IMSSwitch
{
	public class IMSSwitch : JalveVex.Win.Widgets.Switch
	{
		private string textOff = "";

		/// <summary>The caption shown while the switch is not checked.</summary>
		public string Text_Off
		{
			get { return textOff; }
			set { textOff = value ?? ""; Invalidate(); }
		}

		protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw(g, r);
			Rectangle lower = new Rectangle(r.X, r.Y + r.Height / 2, r.Width, r.Height / 2);
			TextRenderer.DrawText(g, Checked ? Text : Text_Off, Font, lower, ForeColor,
				TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
		}
	}
}

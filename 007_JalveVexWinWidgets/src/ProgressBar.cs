using System;
using System.Drawing;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// A horizontal LevelBar that writes its Text, in ForeColor, centred over the bar.
    /// </summary>
    [ToolboxBitmap(typeof(ProgressBar))]
    public class ProgressBar : LevelBar {
        public ProgressBar() {
            Orientation = Orientation.Horizontal;
        }

        protected override void OnTextChanged(EventArgs e) {
            Invalidate();
            base.OnTextChanged(e);
        }

        protected override Size DefaultSize {
            get { return new Size(200, 18); }
        }

        protected override void Draw(Graphics g, Rectangle r) {
            base.Draw(g, r);
            // A Value past Maximum fills past the work area; the bevel is drawn again over it.
            Bevel.Draw(g, ClientRectangle);
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;
            using (Brush b = new SolidBrush(ForeColor))
                g.DrawString(Text, Font, b, WorkRectangle, sf);
        }
    }
}

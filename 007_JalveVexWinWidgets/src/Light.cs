using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// A lamp in BackColor with its Text in ForeColor. Its brightness follows Value in whole
    /// steps of Increment: below Minimum + Increment it is dark, and at Maximum fully lit. With
    /// Increment equal to the range it is either off or on.
    /// </summary>
    [ToolboxBitmap(typeof(Light)), DefaultProperty("Value")]
    public class Light : ValuePresenter {
        int increment = 10;
        [Category("Behavior"), DefaultValue(10), Description("Step of the brightness")]
        public int Increment {
            get { return increment; }
            set {
                if (increment != value) {
                    increment = value;
                    Invalidate();
                }
            }
        }

        protected override void OnTextChanged(EventArgs e) {
            Invalidate();
            base.OnTextChanged(e);
        }

        protected override Size DefaultSize {
            get { return new Size(32, 32); }
        }

        protected override void Draw(Graphics g, Rectangle r) {
            base.Draw(g, r);
            Rectangle wr = WorkRectangle;
            if (wr.Width <= 0 || wr.Height <= 0)
                return;
            int shown = Value - Minimum;
            if (increment > 0)
                shown = shown / increment * increment;
            float level = Math.Max(0f, Math.Min(1f, shown / (float)Math.Max(1, Maximum - Minimum)));
            // Dark at a third of BackColor; lit, the centre glows towards white.
            Color face = GraphicsUtils.ScaleColor(BackColor, 0.35f + 0.65f * level);
            Color glow = Color.FromArgb(face.R + (int)((255 - face.R) * level / 2), face.G + (int)((255 - face.G) * level / 2), face.B + (int)((255 - face.B) * level / 2));
            using (GraphicsPath path = new GraphicsPath()) {
                path.AddRectangle(wr);
                using (PathGradientBrush b = new PathGradientBrush(path)) {
                    b.CenterColor = glow;
                    b.SurroundColors = new Color[] { face };
                    g.FillPath(b, path);
                }
            }
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;
            using (Brush b = new SolidBrush(ForeColor))
                g.DrawString(Text, Font, b, wr, sf);
        }
    }
}

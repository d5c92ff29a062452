using System;
using System.ComponentModel;
using System.Drawing;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// The frame an InstrumentationControl draws round its work area. Style picks the 3-D lines;
    /// OutterBorder adds a dark line outside them and InnerBorder one inside them.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class Bevel {
        #region Properties
        BevelStyle style = BevelStyle.Lowered;
        [DefaultValue(BevelStyle.Lowered), Description("Style of the bevel")]
        public BevelStyle Style {
            get { return style; }
            set {
                if (style != value) {
                    style = value;
                    OnChanged();
                }
            }
        }
        bool innerBorder = false;
        [DefaultValue(false), Description("Draw a dark line inside the bevel")]
        public bool InnerBorder {
            get { return innerBorder; }
            set {
                if (innerBorder != value) {
                    innerBorder = value;
                    OnChanged();
                }
            }
        }
        bool outterBorder = false;
        [DefaultValue(false), Description("Draw a dark line outside the bevel")]
        public bool OutterBorder {
            get { return outterBorder; }
            set {
                if (outterBorder != value) {
                    outterBorder = value;
                    OnChanged();
                }
            }
        }

        /// <summary>
        /// Pixels the bevel takes on each side.
        /// </summary>
        [Browsable(false)]
        public int Width {
            get {
                int w = Lines(style).Length / 2;
                if (innerBorder) w++;
                if (outterBorder) w++;
                return w;
            }
        }
        #endregion

        #region Logic
        /// <summary>
        /// Raised when a property changes, so the owner repaints.
        /// </summary>
        public event EventHandler Changed;
        void OnChanged() {
            if (Changed != null)
                Changed(this, EventArgs.Empty);
        }

        /// <summary>
        /// Each pair is one 1-px line from outside in: top/left colour, then bottom/right colour.
        /// A null pair leaves a 1-px gap.
        /// </summary>
        static Color[] Lines(BevelStyle s) {
            Color l = SystemColors.ControlLight, ll = SystemColors.ControlLightLight;
            Color d = SystemColors.ControlDark, dd = SystemColors.ControlDarkDark;
            Color f = SystemColors.WindowFrame, e = Color.Empty;
            switch (s) {
                case BevelStyle.Flat: return new Color[] { d, d };
                case BevelStyle.Single: return new Color[] { f, f };
                case BevelStyle.Double: return new Color[] { f, f, e, e, f, f };
                case BevelStyle.Raised: return new Color[] { ll, dd, l, d };
                case BevelStyle.Lowered: return new Color[] { d, ll, dd, l };
                case BevelStyle.DoubleRaised: return new Color[] { ll, dd, l, d, ll, dd, l, d };
                case BevelStyle.DoubleLowered: return new Color[] { d, ll, dd, l, d, ll, dd, l };
                case BevelStyle.Flat3D: return new Color[] { ll, d };
                case BevelStyle.FrameRaised: return new Color[] { ll, d, d, ll };
                case BevelStyle.FrameLowered: return new Color[] { d, ll, ll, d };
                case BevelStyle.Depressed: return new Color[] { d, ll };
                case BevelStyle.Raised2: return new Color[] { l, dd, ll, d };
                case BevelStyle.WellFrame: return new Color[] { ll, dd, l, d, d, ll, dd, l };
                case BevelStyle.Reversed: return new Color[] { dd, l, d, ll };
            }
            return new Color[0];
        }

        static void DrawLine(Graphics g, Rectangle r, Color topLeft, Color bottomRight) {
            if (topLeft.IsEmpty)
                return;
            using (Pen p = new Pen(topLeft)) {
                g.DrawLine(p, r.Left, r.Bottom - 1, r.Left, r.Top);
                g.DrawLine(p, r.Left, r.Top, r.Right - 1, r.Top);
            }
            using (Pen p = new Pen(bottomRight)) {
                g.DrawLine(p, r.Right - 1, r.Top + 1, r.Right - 1, r.Bottom - 1);
                g.DrawLine(p, r.Left + 1, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
            }
        }

        /// <summary>
        /// Draws the bevel along the inside of r.
        /// </summary>
        public void Draw(Graphics g, Rectangle r) {
            Color dark = SystemColors.ControlDarkDark;
            if (outterBorder) {
                DrawLine(g, r, dark, dark);
                r.Inflate(-1, -1);
            }
            Color[] lines = Lines(style);
            for (int i = 0; i < lines.Length; i += 2) {
                DrawLine(g, r, lines[i], lines[i + 1]);
                r.Inflate(-1, -1);
            }
            if (innerBorder)
                DrawLine(g, r, dark, dark);
        }
        #endregion
    }
}

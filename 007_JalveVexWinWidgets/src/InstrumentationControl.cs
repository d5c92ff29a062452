using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Base of every widget. It paints through Draw, which subclasses override and begin with
    /// base.Draw: the background, then the Bevel round the edge. They draw their own content
    /// inside WorkRectangle, the client area less the bevel.
    /// </summary>
    public abstract class InstrumentationControl : Control {
        #region Properties
        Bevel bevel = new Bevel();
        [Category("Appearance"), Description("Frame round the control"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Bevel Bevel {
            get { return bevel; }
        }

        protected Rectangle WorkRectangle {
            get {
                Rectangle r = ClientRectangle;
                int w = bevel.Width;
                r.Inflate(-w, -w);
                return r;
            }
        }

        protected override Size DefaultSize {
            get { return new Size(100, 100); }
        }
        #endregion

        #region Ctor
        public InstrumentationControl() {
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            bevel.Changed += new EventHandler(bevel_Changed);
        }
        #endregion

        #region Logic
        void bevel_Changed(object sender, EventArgs e) {
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e) {
            Draw(e.Graphics, e.ClipRectangle);
            base.OnPaint(e);
        }

        /// <summary>
        /// Fills r with BackColor (a BackgroundImage, painted before, is left showing) and draws
        /// the bevel round the client area.
        /// </summary>
        protected virtual void Draw(Graphics g, Rectangle r) {
            if (BackgroundImage == null) {
                using (Brush b = new SolidBrush(BackColor))
                    g.FillRectangle(b, r);
            }
            bevel.Draw(g, ClientRectangle);
        }
        #endregion
    }
}

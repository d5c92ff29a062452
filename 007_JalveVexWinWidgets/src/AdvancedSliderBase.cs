using System.ComponentModel;
using System.Drawing;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Base of bar widgets with rounded ends. Subclasses draw the bar in DrawBar inside
    /// BarRectangle, which leaves half the bar's thickness free at each end for the round caps,
    /// and find the point of a value with ValueToPoint.
    /// </summary>
    public abstract class AdvancedSliderBase : ValuePresenter {
        #region Properties
        Orientation orientation = Orientation.Horizontal;
        [Category("Appearance"), DefaultValue(Orientation.Horizontal), Description("Control's orientation")]
        public Orientation Orientation {
            get { return orientation; }
            set {
                if (orientation != value) {
                    orientation = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// A bar a third of the work area thick, centred across it, with a 4 px margin.
        /// </summary>
        protected Rectangle BarRectangle {
            get {
                Rectangle r = WorkRectangle;
                r.Inflate(-4, -4);
                if (orientation == Orientation.Horizontal) {
                    int t = r.Height / 3;
                    return new Rectangle(r.X + t / 2, r.Y + (r.Height - t) / 2, r.Width - t, t);
                }
                else {
                    int t = r.Width / 3;
                    return new Rectangle(r.X + (r.Width - t) / 2, r.Y + t / 2, t, r.Height - t);
                }
            }
        }
        #endregion

        #region Logic
        /// <summary>
        /// The point on the bar's centre line for a value: Minimum at the left or bottom end,
        /// Maximum at the right or top end.
        /// </summary>
        protected Point ValueToPoint(int value) {
            Rectangle r = BarRectangle;
            float rate = ((float)value - Minimum) / ((float)Maximum - Minimum);
            if (orientation == Orientation.Horizontal)
                return new Point(r.X + (int)(rate * r.Width), r.Y + r.Height / 2);
            return new Point(r.X + r.Width / 2, r.Bottom - (int)(rate * r.Height));
        }

        protected virtual void DrawBar(Graphics g) {
        }

        protected override void Draw(Graphics g, Rectangle r) {
            base.Draw(g, r);
            DrawBar(g);
        }
        #endregion
    }
}

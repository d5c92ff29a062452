/*
 * Paints a round dial gauge for the value held by ValuePresenter: a filled dial, optional caption
 * text, a pointer for Value, and a scale of small and large ticks with optional numbers. Ticks at
 * or above DangerValue use the danger color. The pointer and every tick share one mapping from
 * value to angle: the value's fraction of the Minimum..Maximum range times TotalAngle, laid out
 * symmetrically about the top of the dial. Every appearance property only invalidates, and Draw
 * rebuilds all layout from WorkRectangle.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace JalveVex.Win.Widgets {
    [ToolboxBitmap(typeof(CircularGauge))]
    public class CircularGauge : ValuePresenter {
        #region Properties
        bool showNumbers = true;
        [DefaultValue(true), Category("Appearance"), Description("Indicate if the control paints scale numbers")]
        public bool ShowNumbers {
            get { return showNumbers; }
            set {
                if (showNumbers != value) {
                    showNumbers = value;
                    Invalidate();
                }
            }
        }

        int largeTickFrequency = 10;
        [Category("Appearance"), Description("Define frequency of large ticks"), DefaultValue(10)]
        public int LargeTickFrequency {
            get { return largeTickFrequency; }
            set {
                if (largeTickFrequency != value) {
                    largeTickFrequency = value;
                    Invalidate();
                }
            }
        }
        int smallTickFrequency = 2;
        [Category("Appearance"), Description("Define frequency of small ticks"), DefaultValue(2)]
        public int SmallTickFrequency {
            get { return smallTickFrequency; }
            set {
                if (smallTickFrequency != value) {
                    smallTickFrequency = value;
                    Invalidate();
                }
            }
        }

        int numberFrequency = 10;
        [Category("Appearance"), Description("Define frequency of numbers"), DefaultValue(10)]
        public int NumberFrequency {
            get { return numberFrequency; }
            set {
                if (numberFrequency != value) {
                    numberFrequency = value;
                    Invalidate();
                }
            }
        }

        Color pointerColor = Color.Red;
        [Category("Appearance"), DefaultValue(typeof(Color), "Red"), Description("Color of the pointer")]
        public Color PointerColor {
            get { return pointerColor; }
            set {
                if (pointerColor != value) {
                    pointerColor = value;
                    Invalidate();
                }
            }
        }

        Color dangerColor = Color.Red;
        [Category("Appearance"), DefaultValue(typeof(Color), "Red"), Description("Danger color")]
        public Color DangerColor {
            get { return dangerColor; }
            set {
                if (dangerColor != value) {
                    dangerColor = value;
                    Invalidate();
                }
            }
        }

        int dangerValue = 70;
        [Category("Behavior"), DefaultValue(70), Description("Danger Value")]
        public int DangerValue {
            get { return dangerValue; }
            set {
                if (dangerValue != value) {
                    dangerValue = value;
                    Invalidate();
                }
            }
        }

        bool showGradient = false;
        [Category("Appearance"), DefaultValue(false), Description("Gets or sets whether control should use gradient background")]
        public bool ShowGradient {
            get { return showGradient; }
            set {
                if (showGradient != value) {
                    showGradient = value;
                    Invalidate();
                }
            }
        }

        Color dialColor = Color.White;
        [Category("Appearance"), DefaultValue(typeof(Color), "White"), Description("Color of the dial")]
        public Color DialColor {
            get { return dialColor; }
            set {
                if (dialColor != value) {
                    dialColor = value;
                    Invalidate();
                }
            }
        }

        int totalAngle = 270;
        [Category("Appearance"), DefaultValue(270), Description("Angle behind minimum and maximum positions")]
        public int TotalAngle {
            get { return totalAngle; }
            set {
                if (totalAngle != value) {
                    totalAngle = value;
                    Invalidate();
                }
            }
        }
        #endregion
        #region Ctor
        public CircularGauge() {
        }
        #endregion
        #region Logic
        Point Center {
            get {
                Rectangle cr = WorkRectangle;
                return new Point((cr.Left + cr.Right) / 2, (cr.Bottom + cr.Top) / 2);
            }
        }
        /// <summary>
        /// Half of the smaller side of WorkRectangle, so the round scale fits inside the control.
        /// </summary>
        int Radius {
            get {
                Rectangle cr = WorkRectangle;
                return Math.Min(cr.Height / 2, cr.Width / 2);
            }
        }
        /// <summary>
        /// The caption is painted on the dial, so a text change needs a repaint.
        /// </summary>
        protected override void OnTextChanged(EventArgs e) {

            Invalidate();
            base.OnTextChanged(e);
        }

        /// <summary>
        /// Turns a sweep angle (0 at Minimum, TotalAngle at Maximum) into a screen point. With
        /// TotalAngle 270, angle 0 becomes 135 and lands lower-left, 135 becomes 0 and points
        /// straight up, and 270 becomes -135 at lower-right. The scale therefore runs clockwise and
        /// leaves a 90-degree gap at the bottom.
        /// </summary>
        void DrawPointer(Graphics g, Point p, float angle, float rad) {
            angle = totalAngle / 2f - angle;
            double x = p.X - Math.Sin(angle / 180f * Math.PI) * rad;
            double y = p.Y - Math.Cos(angle / 180f * Math.PI) * rad;
            Point ep = new Point((int)x, (int)y);
            g.DrawLine(new Pen(pointerColor), p, ep);
        }

        protected override void Draw(Graphics g, Rectangle r) {

            base.Draw(g, r);
            Rectangle cr = WorkRectangle;
            using (Pen pen1 = new Pen(ForeColor))
            using (Pen dangerPen = new Pen(dangerColor)) {
                Brush brush;
                // The gradient runs vertically from ScaleColor(dialColor, 0.5f) at the top to the
                // dial color at the bottom. The brush is chosen here and disposed by hand at the
                // end because the two branches create different brush types.
                if (ShowGradient)
                    brush = new LinearGradientBrush(cr, GraphicsUtils.ScaleColor(dialColor, 0.5f), dialColor, LinearGradientMode.Vertical);
                else
                    brush = new SolidBrush(dialColor);

                using (Brush b = new SolidBrush(ForeColor)) {
                    // The dial fills the whole WorkRectangle as an ellipse, while the scale uses
                    // the circular Radius. A non-square control therefore shows an oval dial
                    // around a round scale.
                    g.FillEllipse(brush, cr);
                    Point c = Center;
                    // Scale and pointer are sized from 80% of the radius. Ticks start at 70% of
                    // that reduced radius, and the pointer reaches 80% of it.
                    int radius = (int)((float)Radius * 0.8f);
                    // For example, Value 35 on a 0..100 range gives 0.35 * 270 = 94.5 degrees of
                    // sweep.
                    float percent = (float)(Value - Minimum) / ((float)Maximum - (float)Minimum);
                    float angle = percent * totalAngle;

                    // The caption is centered horizontally by its measured width and placed above
                    // the center.
                    if (Text != "") {
                        g.DrawString(Text, Font, b, new Point((int)(c.X - g.MeasureString(Text, Font).Width / 2f), c.Y - 15 - Font.Height / 2));
                    }
                    DrawPointer(g, c, angle, (float)radius * 0.8f);

                    // Small ticks are 3 pixels long and large ones 9. Numbers sit one font height
                    // beyond the end of a large tick.
                    int tickBegin = (int)(radius * 0.7f);
                    int smallTickEnd = tickBegin + 3;
                    int largeTickEnd = smallTickEnd + 6;
                    // Ticks step by SmallTickFrequency starting from Minimum. The large-tick and
                    // number tests use the raw value modulo their frequency, not the offset from
                    // Minimum. With Minimum 5 and Maximum 15, ticks fall at 5, 7, ..., 15; none is
                    // a multiple of 10, so no large ticks or numbers appear.
                    for (int i = Minimum; i <= Maximum; i += smallTickFrequency) {
                        percent = (float)(i - Minimum) / ((float)Maximum - (float)Minimum);
                        float w = percent * totalAngle;
                        float angle2 = totalAngle / 2f - w;
                        double x0 = c.X - Math.Sin(angle2 / 180f * Math.PI) * tickBegin;
                        double y0 = c.Y - Math.Cos(angle2 / 180f * Math.PI) * tickBegin;
                        double d = smallTickEnd;
                        if (i % largeTickFrequency == 0)
                            d = largeTickEnd;
                        if (showNumbers && i % numberFrequency == 0) {
                            int numberRad = largeTickEnd + Font.Height;
                            double x3 = c.X - Math.Sin(angle2 / 180f * Math.PI) * numberRad;
                            double y3 = c.Y - Math.Cos(angle2 / 180f * Math.PI) * numberRad;
                            String s = FormatValue(i);

                            // Shifts the label by half its measured size so the text is centered
                            // on the point computed along the tick's direction.
                            SizeF ms = g.MeasureString(s, Font);
                            x3 = x3 - ms.Width / 2;
                            y3 = y3 - ms.Height / 2;
                            g.DrawString(s, Font, b, new Point((int)x3, (int)y3));
                        }

                        double x = c.X - Math.Sin(angle2 / 180f * Math.PI) * d;
                        double y = c.Y - Math.Cos(angle2 / 180f * Math.PI) * d;
                        PointF p1 = new PointF((float)x0, (float)y0);
                        PointF p2 = new PointF((float)x, (float)y);
                        // Ticks below DangerValue use the fore color, and from DangerValue upward
                        // they use the danger pen.
                        if (i < dangerValue)
                            g.DrawLine(pen1, p1, p2);
                        else
                            g.DrawLine(dangerPen, p1, p2);
                    }
                    g.Flush();
                }
                brush.Dispose();
            }
        }

        protected override Size DefaultSize {
            get {
                return new Size(168, 168);
            }
        } 
        #endregion
    }
}

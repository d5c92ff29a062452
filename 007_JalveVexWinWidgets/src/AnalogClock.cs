/*
 * Draws an analog clock face for the time kept by the Clock base class: twelve hour marks,
 * optional caption text, hour and minute hands, an optional second hand and a small hub circle.
 * The base class calls UpdateTime when the displayed time changes, and this override only
 * invalidates. Draw recomputes all geometry from WorkRectangle, so a resize or a change to colors,
 * text or ShowSecond just needs a repaint.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
namespace JalveVex.Win.Widgets {
    [ToolboxBitmap(typeof(AnalogClock))]
    public class AnalogClock : Clock {
        #region Properties
        Color pointerColor = Color.Blue;
        [Category("Appearance"), DefaultValue(typeof(Color), "Blue"), Description("Color of the  pointer")]
        public Color PointerColor {
            get { return pointerColor; }
            set {
                if (pointerColor != value) {
                    pointerColor = value;
                    Invalidate();
                }
            }
        }
        #endregion

        #region Ctor
        public AnalogClock()
            : base() {
        }
        #endregion

        #region Logic
        protected override void UpdateTime(DateTime oldTime, DateTime newTime) {
            Invalidate();
        }

        /// <summary>
        /// The caption is painted on the face, so a text change must trigger a repaint.
        /// </summary>
        protected override void OnTextChanged(System.EventArgs e) {
            Invalidate();
            base.OnTextChanged(e);
        }
        Point Center {
            get {
                Rectangle cr = WorkRectangle;
                return new Point((cr.Left + cr.Right) / 2, (cr.Bottom + cr.Top) / 2);
            }
        }
        /// <summary>
        /// Half of the smaller side of WorkRectangle, so the face stays circular and fits inside a
        /// non-square control.
        /// </summary>
        int Radius {
            get {
                Rectangle cr = WorkRectangle;
                if (cr.Width < cr.Height)
                    return cr.Width / 2;
                return cr.Height / 2;
            }
        }

        /// <summary>
        /// Angles are degrees clockwise from 12 o'clock. The sine goes to x, and the cosine is
        /// subtracted from y because screen y grows downward. The line runs from backRadius behind
        /// the center, through it, out to radius in front, which gives the hand a short tail.
        /// </summary>
        void DrawPointer(Graphics g, Pen pen, Point center, float angle, float radius, float backRadius) {
            double x = center.X + Math.Sin(angle / 180f * Math.PI) * radius;
            double y = center.Y - Math.Cos(angle / 180f * Math.PI) * radius;
            double bx = center.X - Math.Sin(angle / 180f * Math.PI) * backRadius;
            double by = center.Y + Math.Cos(angle / 180f * Math.PI) * backRadius;
            PointF p = new PointF((float)x, (float)y);
            PointF bp = new PointF((float)bx, (float)by);
            g.DrawLine(pen, bp, p);
        }
        protected override void Draw(Graphics g, System.Drawing.Rectangle r) {
            base.Draw(g, r);
            Rectangle cr = WorkRectangle;
            using (Pen pen1 = new Pen(ForeColor))
            using (Pen penPointer = new Pen(pointerColor))
            using (Pen penPointerWide = new Pen(pointerColor, 2.2f))
            using (Pen penPointerWide2 = new Pen(pointerColor, 4.0f))
            using (Brush b = new SolidBrush(ForeColor)) {
                penPointerWide.EndCap = LineCap.Triangle;
                penPointerWide2.StartCap = LineCap.RoundAnchor;
                penPointerWide2.EndCap = LineCap.Triangle;

                Point c = Center;
                int radius = Radius;

                // Twelve marks 30 degrees apart, each running from 75% to 90% of the radius.
                for (int i = 0; i < 12; i++) {
                    float angle = 30 * i;
                    float rad = radius * 0.9f;
                    double x = c.X + Math.Sin(angle / 180f * Math.PI) * rad;
                    double y = c.Y - Math.Cos(angle / 180f * Math.PI) * rad;
                    Point p1 = new Point((int)x, (int)y);

                    rad = radius * 0.75f;
                    x = c.X + Math.Sin(angle / 180f * Math.PI) * rad;
                    y = c.Y - Math.Cos(angle / 180f * Math.PI) * rad;
                    Point p2 = new Point((int)x, (int)y);
                    g.DrawLine(pen1, p2, p1);
                }
                // The caption is centered horizontally by its measured width and placed just below
                // the hub.
                if (Text != "") {
                    g.DrawString(Text, Font, b, new Point((int)(c.X - g.MeasureString(Text, Font).Width / 2f), c.Y + 4 + Font.Height / 2));
                }
                // The hour hand also advances with minutes and seconds. At 3:30:00 it sits at 3*30
                // + 30*6/12 = 105 degrees, halfway between the 3 and 4 marks.
                float hourAngle = ((ClockTime.Hour % 12) * 360f / 12 + ClockTime.Minute * (360f / 60) / 12 + ClockTime.Second * (360f / 60) / 60 / 12);
                // The minute hand moves 6 degrees per minute plus 0.1 degree per second, so at
                // 30:15 past the hour it sits at 181.5 degrees.
                float minuteAngle = (ClockTime.Minute * 360f / 60 + ClockTime.Second * (360f / 60) / 60);
                float secondAngle = (ClockTime.Second * 360f / 60);
                g.SmoothingMode = SmoothingMode.HighQuality;

                // The hands differ in pen and length. The hour hand reaches 50% of the radius with
                // no tail, the minute hand 60% with a 10-pixel tail, and the second hand 90% with
                // an 18-pixel tail, drawn only when ShowSecond is set.
                DrawPointer(g, penPointerWide2, c, hourAngle, radius * 0.5f, 0f);
                DrawPointer(g, penPointerWide, c, minuteAngle, radius * 0.6f, 10f);
                if (ShowSecond)
                    DrawPointer(g, penPointer, c, secondAngle, radius * 0.9f, 18f);
                g.DrawEllipse(penPointer, c.X - 5, c.Y - 5, 10, 10);
                g.SmoothingMode = SmoothingMode.Default;
                g.Flush();
            }
        }

        protected override Size DefaultSize {
            get {
                return new Size(136, 136);
            }
        } 
        #endregion
    }
}

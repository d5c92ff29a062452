using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// A scrolling two-ray scope on a grid. Each MoveRays call shifts both rays one pixel to the
    /// left and adds the new points at the right edge; a value maps Minimum to the bottom and
    /// Maximum to the top of the work area. Ray 1 is drawn in ForeColor, ray 2 (only when
    /// EnableSecondRay) in RayColor2, and the grid in ForeColor at a third of its brightness.
    /// </summary>
    [ToolboxBitmap(typeof(Oscilloscope))]
    public class Oscilloscope : ValuePresenter {
        int gridStepX = 20;
        int gridStepY = 20;
        bool enableSecondRay = false;
        Color rayColor2 = Color.Yellow;
        List<int> ray1 = new List<int>();
        List<int> ray2 = new List<int>();

        [Category("Appearance"), DefaultValue(20), Description("Pixels between vertical grid lines")]
        public int GridStepX {
            get { return gridStepX; }
            set { gridStepX = value; Invalidate(); }
        }
        [Category("Appearance"), DefaultValue(20), Description("Pixels between horizontal grid lines")]
        public int GridStepY {
            get { return gridStepY; }
            set { gridStepY = value; Invalidate(); }
        }
        [Category("Appearance"), DefaultValue(false), Description("Draw the second ray")]
        public bool EnableSecondRay {
            get { return enableSecondRay; }
            set { enableSecondRay = value; Invalidate(); }
        }
        [Category("Appearance"), DefaultValue(typeof(Color), "Yellow"), Description("Color of the second ray")]
        public Color RayColor2 {
            get { return rayColor2; }
            set { rayColor2 = value; Invalidate(); }
        }

        protected override Size DefaultSize {
            get { return new Size(200, 120); }
        }

        /// <summary>
        /// Adds one point to each ray: the first value to ray 1, the second to ray 2. A ray given
        /// no value repeats its last one (starting at Minimum).
        /// </summary>
        public void MoveRays(params int[] values) {
            ray1.Add(values.Length > 0 ? values[0] : (ray1.Count > 0 ? ray1[ray1.Count - 1] : Minimum));
            ray2.Add(values.Length > 1 ? values[1] : (ray2.Count > 0 ? ray2[ray2.Count - 1] : Minimum));
            // Only as many points as the work area is wide are kept.
            int keep = Math.Max(1, WorkRectangle.Width);
            if (ray1.Count > keep) {
                ray1.RemoveRange(0, ray1.Count - keep);
                ray2.RemoveRange(0, ray2.Count - keep);
            }
            Invalidate();
        }

        void DrawRay(Graphics g, Rectangle wr, List<int> ray, Color color) {
            if (ray.Count < 2)
                return;
            float scale = (wr.Height - 1) / (float)Math.Max(1, Maximum - Minimum);
            PointF[] pts = new PointF[ray.Count];
            for (int i = 0; i < pts.Length; i++)
                pts[i] = new PointF(wr.Right - ray.Count + i, wr.Bottom - 1 - (ray[i] - Minimum) * scale);
            using (Pen p = new Pen(color))
                g.DrawLines(p, pts);
        }

        protected override void Draw(Graphics g, Rectangle r) {
            base.Draw(g, r);
            Rectangle wr = WorkRectangle;
            GraphicsContainer c = g.BeginContainer();
            g.IntersectClip(wr);
            using (Pen grid = new Pen(GraphicsUtils.ScaleColor(ForeColor, 1f / 3))) {
                if (gridStepX > 0)
                    for (int x = wr.X; x < wr.Right; x += gridStepX)
                        g.DrawLine(grid, x, wr.Top, x, wr.Bottom);
                if (gridStepY > 0)
                    for (int y = wr.Bottom - 1; y >= wr.Top; y -= gridStepY)
                        g.DrawLine(grid, wr.Left, y, wr.Right, y);
            }
            if (enableSecondRay)
                DrawRay(g, wr, ray2, rayColor2);
            DrawRay(g, wr, ray1, ForeColor);
            g.EndContainer(c);
        }
    }
}

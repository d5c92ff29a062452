/*
 * Paints a thermometer-style bar on top of AdvancedSliderBase. DrawBar builds a capsule-shaped
 * tube around BarRectangle and fills it with the tank color. It then fills a shorter capsule up to
 * the current Value with the liquid color. Last, it lays a translucent banded gradient over the
 * whole tube so it looks rounded and glassy. Orientation drives every geometric choice, so the
 * tube, the liquid and the shading all run along the same axis. The color setters repaint only
 * when the new color differs.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace JalveVex.Win.Widgets {
    [DefaultEvent("ValueChanged"), DefaultProperty("Value")]
    [ToolboxBitmap(typeof(AdvancedThermometer))]
	public class AdvancedThermometer : AdvancedSliderBase{
        #region Properties
        Color tankColor = Color.Gainsboro;
        [Category("Appearance"), DefaultValue(typeof(Color), "Gainsboro"), Description("Color of the tank")]
        public Color TankColor {
            get { return tankColor; }
            set {
                if (value != tankColor) {
                    tankColor = value;
                    Invalidate();
                }
            }
        }
        #endregion
        #region Logic
        /// <summary>
        /// Builds a closed capsule from straight sides along the rectangle plus two semicircular
        /// caps. The caps' diameter is the rectangle's thickness and their centers sit on its two
        /// ends, so the shape sticks out by half the thickness past each end. For a horizontal
        /// 100x20 rectangle at X=10, the capsule spans X=0 to X=120.
        /// </summary>
        GraphicsPath CreatePath(Rectangle ir) {
            GraphicsPath path = new GraphicsPath();
            if (Orientation == Orientation.Horizontal) {
                path.StartFigure();
                path.AddLine(ir.X, ir.Y, ir.X + ir.Width, ir.Y);
                path.AddArc(ir.X + ir.Width - ir.Height / 2, ir.Y, ir.Height, ir.Height, -90, 180);
                path.AddLine(ir.X + ir.Width, ir.Y + ir.Height, ir.X, ir.Y + ir.Height);
                path.AddArc(ir.X - ir.Height / 2, ir.Y, ir.Height, ir.Height, 90, 180);
                path.CloseFigure();
            }
            else {
                path.StartFigure();
                path.AddLine(ir.X, ir.Y, ir.X, ir.Y + ir.Height);
                path.AddArc(ir.X, ir.Y - ir.Width / 2 + ir.Height, ir.Width, ir.Width, 0, 180);
                path.AddLine(ir.X + ir.Width, ir.Y + ir.Height, ir.X + ir.Width, ir.Y);
                path.AddArc(ir.X, ir.Y - ir.Width / 2, ir.Width, ir.Width, 180, 180);
                path.CloseFigure();
            }
            return path;
        }

        Color liquidColor = Color.Red;
        [Category("Appearance"), DefaultValue(typeof(Color), "Red"), Description("Color of the liquid")]
        public Color LiquidColor {
            get { return liquidColor; }
            set {
                if (value != liquidColor) {
                    liquidColor = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Angle 90 runs the gradient across a horizontal tube's height and 0 across a vertical
        /// tube's width, so the bands lie along the tube. The blend replaces the two constructor
        /// colors with four stops: half-transparent black at one edge, a half-transparent white
        /// highlight at a quarter, fully transparent in the middle and a lighter black at the far
        /// edge.
        /// </summary>
        LinearGradientBrush CreateTransparencyGradient(Rectangle gradRect) {
            Color c1 = Color.FromArgb(128, 0, 0, 0);
            Color c2 = Color.FromArgb(128, 255, 255, 255);
            Color c3 = Color.FromArgb(0, 0, 0, 0);
            Color c4 = Color.FromArgb(100, 0, 0, 0);
            int a = Orientation == Orientation.Horizontal ? 90 : 0;
           
            LinearGradientBrush gb = new LinearGradientBrush(gradRect, c4, c1, a);
            ColorBlend blend = new ColorBlend(4);
            blend.Positions[0] = 0.0f;
            blend.Positions[1] = 0.25f;
            blend.Positions[2] = 0.50f;
            blend.Positions[3] = 1.0f;
            blend.Colors[0] = Color.FromArgb(128, 0, 0, 0);
            blend.Colors[1] = Color.FromArgb(128, 255, 255, 255);
            blend.Colors[2] = Color.FromArgb(0, 0, 0, 0);
            blend.Colors[3] = Color.FromArgb(100, 0, 0, 0);
            gb.InterpolationColors = blend;
            return gb;

        }
        protected override void DrawBar(System.Drawing.Graphics g) {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            Rectangle pr = BarRectangle;
            using (GraphicsPath path = CreatePath(pr)) {
                // The gradient rectangle is grown by half the thickness at each end so it matches
                // the full capsule, including the caps that CreatePath adds beyond pr.
                Rectangle gradRect = pr;
                if (Orientation == Orientation.Horizontal)
                    gradRect.Inflate(pr.Height / 2, 0);
                else
                    gradRect.Inflate(0, pr.Width / 2);

                using (Brush b = new SolidBrush(tankColor)){
                    g.FillPath(b, path);
                }

                // At Minimum no liquid is drawn. A zero-length rectangle would still get both caps
                // from CreatePath and show a round blob.
                if (Value > Minimum) {
                    Rectangle liquidRect = pr;
                    // Horizontal liquid grows from the left end of the bar to the x of the value's
                    // point.
                    if (Orientation == Orientation.Horizontal)
                        liquidRect.Width = ValueToPoint(Value).X - liquidRect.X;
                    else {
                        // Vertical liquid is anchored at the bottom. Its top moves to the value's
                        // y, and the height is recomputed so its bottom stays at pr's bottom edge.
                        liquidRect.Y = ValueToPoint(Value).Y;
                        liquidRect.Height = pr.Y + pr.Height - liquidRect.Y;
                    }
                    using (GraphicsPath liquidPath = CreatePath(liquidRect))
                    using (Brush liquidBrush = new SolidBrush(liquidColor))
                        g.FillPath(liquidBrush, liquidPath);
                }

                //transparency gradient
                using (Brush b = CreateTransparencyGradient(gradRect)) {
                    // Painted last over the same tube path, so the shading covers both the tank
                    // and the liquid.
                    g.FillPath(b, path);
                }

                // Restores the default smoothing so later drawing on this Graphics is not
                // anti-aliased.
                g.SmoothingMode = SmoothingMode.Default;

            }//using
        }

        protected override Size DefaultSize {
            get {
                return new Size(192, 100);
            }
        } 
        #endregion
    }
}

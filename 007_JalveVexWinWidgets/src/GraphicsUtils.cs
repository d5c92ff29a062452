using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Colour and shape painting helpers shared by the widgets.
    /// </summary>
    public static class GraphicsUtils {
        static int Channel(float v) {
            return (int)Math.Max(0f, Math.Min(255f, v));
        }

        /// <summary>
        /// Multiplies the red, green and blue channels by factor, keeping alpha: 0.5 halves the
        /// colour towards black, and a factor above 1 lightens it up to 255 per channel.
        /// </summary>
        public static Color ScaleColor(Color color, float factor) {
            return Color.FromArgb(color.A, Channel(color.R * factor), Channel(color.G * factor), Channel(color.B * factor));
        }

        /// <summary>
        /// Fills the shape in one colour.
        /// </summary>
        public static void FillShape(Graphics g, Rectangle r, ShapeKinds kind, Color color) {
            if (r.Width <= 0 || r.Height <= 0)
                return;
            using (GraphicsPath path = ShapeGenerator.GenerateShape(kind, r))
            using (Brush b = new SolidBrush(color))
                g.FillPath(b, path);
        }

        /// <summary>
        /// Fills the shape with a diagonal shading: light at the top left and dark at the bottom
        /// right, as if lit from the top left; inverted swaps the two ends, for a sunken look.
        /// </summary>
        public static void FillShape3D(Graphics g, Rectangle r, ShapeKinds kind, Color color, bool inverted) {
            if (r.Width <= 0 || r.Height <= 0)
                return;
            Color light = Color.FromArgb(color.A, color.R + (255 - color.R) * 3 / 5, color.G + (255 - color.G) * 3 / 5, color.B + (255 - color.B) * 3 / 5);
            Color dark = ScaleColor(color, 0.5f);
            using (GraphicsPath path = ShapeGenerator.GenerateShape(kind, r))
            using (Brush b = inverted ? new LinearGradientBrush(r, dark, light, 45f) : new LinearGradientBrush(r, light, dark, 45f))
                g.FillPath(b, path);
        }
    }
}

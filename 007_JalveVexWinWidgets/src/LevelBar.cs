/*
 * Paints a level meter whose lit share follows Value within Minimum..Maximum, blending from a
 * start colour to an end colour. Draw builds two gradient brushes over the same area: a
 * full-colour one for the lit part and a half-brightness one for the unlit part. It then either
 * fills two solid regions in Smooth mode or draws LED segments over a black background. Vertical
 * bars fill upward from the bottom and horizontal ones from the left. Setters repaint on every
 * assignment.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using JalveVex.Win.Widgets;
using System.Windows.Forms;

 
namespace JalveVex.Win.Widgets
{
	[DefaultProperty("Value")]
	[ToolboxBitmap(typeof(LevelBar))]
	/// <summary>
	/// User interface element that represent a level indicator
	/// </summary>
	public class LevelBar: ValuePresenter
	{
		public LevelBar()
		{
		}

		private bool smooth = false;
		/// <summary>
		/// Indicator visualization style
		/// </summary>
		[ 
			Category("Appearance"),
			DefaultValue(false),
			Description("Smooth indicator visualization style")
		]
		public bool Smooth
		{
			get { return smooth;}
			set 
			{
				smooth = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Thickness in pixels of each segment when Smooth is off. Segments are separated by one
		/// black pixel, so they repeat every LedHeight + 1 pixels.
		/// </summary>
		private int ledHeight = 3;

		/// <summary>
		/// Height of leds
		/// </summary>
		[
			DefaultValue(3),
            Category("Appearance"),
            Description("Height of leds")
		]
		public int LedHeight
		{
			get { return ledHeight;}
			set 
			{
				ledHeight = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Colour at the empty end: the bottom when vertical, the left when horizontal.
		/// </summary>
		private Color startColor = Color.Lime;
		/// <summary>
		/// Start color
		/// </summary>
		[ 
			DefaultValue(typeof(Color), "Lime"),
			Category("Appearance"),
			Description ("Start gauge color")
		]
		public Color StartColor
		{
			get { return startColor;}
			set { startColor = value; Invalidate();}
		}

		private Color middleColor = Color.Yellow;

		/// <summary>
		/// Middle color
		/// </summary>
		[
			DefaultValue(typeof(Color), "Yellow"),
			Category("Appearance"),
			Description ("Middle gauge color")
		]
		public Color MiddleColor
		{
			get { return middleColor;}
			set { middleColor = value; Invalidate();}
		}
		

		/// <summary>
		/// Colour at the full end: the top when vertical, the right when horizontal.
		/// </summary>
		private Color endColor = Color.Red;
		/// <summary>
		/// End color
		/// </summary>
		[
			DefaultValue(typeof(Color), "Red"),
			Category("Appearance"),
			Description ("End gauge color")
		]
		public Color EndColor
		{
			get{ return endColor;}
			set 
			{ 
				endColor = value;
				Invalidate();
			}
		}

		private Orientation orientation = Orientation.Vertical;
		/// <summary>
		/// Get/Set orientation
		/// </summary>
		[ 
			Category("Appearance"),
			DefaultValue(Orientation.Vertical),
			Description("Control's orientation")
		]
		public Orientation Orientation
		{
			get { return orientation;}
			set 
			{
				orientation = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Hide text from designer
		/// </summary>
		[ Browsable(false)]
		[EditorBrowsable( EditorBrowsableState.Never)]
		public override string Text
		{
			get {	return base.Text; }
			set { base.Text = value;}
		}

		/// <summary>
		/// These overrides only forward to the base class. The attributes hide them from the
		/// property grid and code completion while leaving them usable.
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable( EditorBrowsableState.Never)]
		public override Color ForeColor
		{
			get {return base.ForeColor;}
			set {base.ForeColor = value;}
		}

		[Browsable(false)]
		[EditorBrowsable( EditorBrowsableState.Never)]
		public override Color BackColor
		{
			get {return base.BackColor;}
			set {base.BackColor = value;}
		}
		
		[Browsable(false)]
		[EditorBrowsable( EditorBrowsableState.Never)]
		public override Image BackgroundImage
		{
			get {return base.BackgroundImage;}
			set {base.BackgroundImage = value;}
		}

		[Browsable(false)]
		[EditorBrowsable( EditorBrowsableState.Never)]
		public override Font Font
		{
			get {return base.Font;}
			set {base.Font = value;}
		}
		
		/// <summary>
		/// Halves each RGB channel for the unlit part. The result is fully opaque, since the alpha
		/// is not carried over.
		/// </summary>
		private Color Darking(Color c)
		{
			return Color.FromArgb(c.R / 2, c.G / 2, c.B / 2);
		}

		private ColorBlend CreateBlend()
		{
			// These are the shared stops for both brushes. The first colour holds from 0 to 0.1,
			// blends into the middle pair by 0.3, holds to 0.45, blends into the last pair by 0.8
			// and holds to 1. Callers fill all six colours.
			ColorBlend result = new ColorBlend(6);
			result.Positions[0] = 0.0f;
			result.Positions[1] = 0.1f;
			result.Positions[2] = 0.3f;
			result.Positions[3] = 0.45f;
			result.Positions[4] = 0.8f;
	    	result.Positions[5] = 1.0f;
		    return result;
		}

		/// <summary>
		/// Paints the level bar
		/// </summary>
		/// <param name="g">canvas graphics</param>
		/// <param name="r">rectangle to be paintesd</param>
		protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw(g, r);
            Rectangle rect = WorkRectangle;
            // The brushes span one pixel beyond the work area on each side.
            Rectangle edgeRect = rect;
            edgeRect.Inflate(1, 1);

			float rate = ((float) this.Value - (float) this.Minimum) / ((float) this.Maximum - (float) this.Minimum);
            // Counts are in pixels along the bar. With range 0..100, Value 50 and a height of 128,
            // 64 pixels are lit and 64 unlit.
            int offLightCount, onLightCount;
            if (this.Orientation == Orientation.Vertical)
            {
                onLightCount = (int)(rate * rect.Height);
                offLightCount = rect.Height - onLightCount;
            }
            else
            {
                onLightCount = (int)(rate * rect.Width);
                offLightCount = rect.Width - onLightCount;
            }

            LinearGradientBrush onBrush;
            // The vertical gradient runs top to bottom and the 180 degree one right to left. Blend
            // position 0 (EndColor) therefore lands at the top or right, and position 1
            // (StartColor) at the bottom or left.
            if (this.Orientation == Orientation.Vertical)
                onBrush = new LinearGradientBrush(edgeRect, endColor, startColor, LinearGradientMode.Vertical);
            else
                onBrush = new LinearGradientBrush(edgeRect, startColor, endColor, 180.0f);
			// InterpolationColors replaces the two constructor colours, so the blend alone decides
			// the colours.
			ColorBlend onBlend = CreateBlend();
			onBlend.Colors[0] = endColor;
			onBlend.Colors[1] = endColor;
			onBlend.Colors[2] = middleColor;
			onBlend.Colors[3] = middleColor;
			onBlend.Colors[4] = startColor;
			onBlend.Colors[5] = startColor;
			onBrush.InterpolationColors = onBlend;

            LinearGradientBrush offBrush;
            if (this.Orientation == Orientation.Vertical)
            offBrush = new LinearGradientBrush(edgeRect, endColor, startColor, LinearGradientMode.Vertical);
            else
                offBrush = new LinearGradientBrush(edgeRect, startColor, endColor, 180.0f);

            ColorBlend offBlend = CreateBlend();
                offBlend.Colors[0] = Darking(endColor);
                offBlend.Colors[1] = Darking(endColor);
                offBlend.Colors[2] = Darking(middleColor);
                offBlend.Colors[3] = Darking(middleColor);
                offBlend.Colors[4] = Darking(startColor);
                offBlend.Colors[5] = Darking(startColor);
                offBrush.InterpolationColors = offBlend;

			// Brushes are in control coordinates, so each region shows the part of the gradient at
			// its own position rather than a squeezed copy.
			if (smooth)
			{
                // Nothing lit is drawn at Minimum, and nothing unlit at Maximum.
                if (Value > Minimum)
                {
                    Rectangle onRect = rect;
                    if (this.Orientation == Orientation.Vertical)
                    {
                        // The lit rectangle starts offLightCount pixels below the top, leaving the
                        // bottom part lit.
                        onRect.Y += offLightCount;
                        onRect.Height -= offLightCount;
                    }
                    else
                        onRect.Width -= offLightCount;
                    g.FillRectangle(onBrush, onRect);

                }
                if (Value < Maximum)
                {
                    Rectangle offRect = rect;
                    if (this.Orientation == Orientation.Vertical)
                        offRect.Height -= onLightCount;
                    else
                    {
                        offRect.Width -= onLightCount;
                        offRect.X += onLightCount;
                    }
                    g.FillRectangle(offBrush, offRect);
                }
			}
			else
            {
                // This black background shows through the one-pixel gap between segments.
                g.FillRectangle(Brushes.Black, rect);
                if (this.Orientation == Orientation.Vertical)
				{
                    // y is measured up from the bottom, and the last segment is cut at the top. A
                    // segment is lit when its rounded midpoint is below onLightCount. With
                    // LedHeight 3 and 64 lit pixels, the segment 60..63 (midpoint 62) is lit and
                    // 64..67 (midpoint 66) is not.
                    for (int y = 0; y < rect.Height; y += ledHeight + 1)
					{
                        int yEnd = y + ledHeight;
                        if (yEnd > rect.Height)
                            yEnd = rect.Height;
                        Brush pieceFogBrush;
                        if ((y + yEnd + 1) / 2 >= onLightCount)
                            pieceFogBrush = offBrush;
                        else
                            pieceFogBrush = onBrush;
                        Rectangle pieceRect = new Rectangle(rect.Left, rect.Bottom - yEnd, rect.Width, yEnd - y);
						g.FillRectangle(pieceFogBrush, pieceRect);
					}
				
				}
				else
				{
                    // x is measured leftward from the right edge, so lit segments lie farther from
                    // the right than the unlit width. With width 128 and 64 lit, the segment
                    // 60..63 (midpoint 62, not past 64) stays unlit and 64..67 (midpoint 66) is
                    // lit.
                    for (int x = 0; x < rect.Width; x += ledHeight + 1)
					{
                        int xEnd = x + ledHeight;
                        if (xEnd > rect.Width)
                            xEnd = rect.Width;
                        Brush pieceFogBrush;
                        if ((x + xEnd + 1) / 2 <= rect.Width - onLightCount)
                            pieceFogBrush = offBrush;
						else
							pieceFogBrush = onBrush;
                        Rectangle pieceRect = new Rectangle(rect.Right - xEnd, rect.Top, xEnd - x, rect.Height);
						g.FillRectangle(pieceFogBrush, pieceRect);
					}
				}
			}
			g.Flush(); 
		}

		protected override Size DefaultSize
		{
			get
			{
				// Tall and narrow to suit the default vertical orientation.
				return new Size(24, 128);
			}
		}
	}
}

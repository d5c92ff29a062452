/*
 * Draws a rotary dial for the inherited value and turns pointer positions back into values. Draw
 * maps the value's share of Minimum..Maximum onto TotalAngle degrees, fills the dial through
 * DrawDial, places a small LED marker with DrawPointer, then adds ticks, numbers and the Text
 * caption. PointToValue runs the same angle mapping in reverse from a point relative to Center.
 * Each appearance setter invalidates only when its value changes.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using JalveVex.Win.Widgets;

namespace JalveVex.Win.Widgets
{
	/// <summary>
	/// Minimum sits at the lower left and Maximum at the lower right, with the midpoint straight
	/// up. The sweep between them is TotalAngle degrees centred on the top.
	/// </summary>
	[ToolboxBitmap(typeof (Knob))]
	[DefaultEvent("ValueChanged")]
	[DefaultProperty("Value")]

	/// <summary>
    /// Element of user interface that represents a dial with arrow pointer
	/// </summary>
	public class Knob: ValuePresenter
	{
		public Knob()
		{
            SetStyle(ControlStyles.Selectable, true );
		}

		/// <summary>
		/// Converts point to value
		/// </summary>
		/// <param name="p">point</param>
		/// <returns>value</returns>
		protected override int PointToValue(Point p)
		{
			Point center = Center;
			// x and y point from p back to the centre, so up and left are positive. The angle a is
			// measured from straight up, positive to the left, within -180..180.
			float x = center.X - p.X;
			float y = center.Y - p.Y;

			double a;
			// Level with the centre, x / y would divide by zero, so the angle is set directly to
			// plus or minus 90.
			if (y == 0)
			{
				a = x > 0f ? 90 : -90;
			} 
			else
			{
				double b = Math.Atan( x / y ) * 180.0 / Math.PI;
				// Below the centre, the atan result is shifted by 180 to keep the correct side. A
				// point straight down gives -180, which lands past Maximum.
				if (y > 0)
					a = b;
				else 
					a = x > 0f ? b + 180.0 : b - 180.0;
			}

			// c is the angle from the Minimum end of the sweep, and v is its fraction of
			// TotalAngle. With TotalAngle 270 and range 0..100, a point up-left at 45 degrees
			// gives c = 135 - 45 = 90 and v = 1/3, which yields value 33. Points in the gap below
			// the dial clamp to Minimum or Maximum.
			double c = this.totalAngle / 2 - a;
			double v = c / this.totalAngle ;
			if (v <= 0)
				return Minimum;
			else if (v >= 1)
				return Maximum;
			else 
				return Minimum + (int) ((((double) Maximum) - ((double) Minimum) ) * v);
		}

		/// <summary>
		/// Repaints the control when its text changes
		/// </summary>
		/// <param name="e">event's arguments</param>
		protected override void OnTextChanged(EventArgs e)
		{
			// Draw paints Text as a caption under the dial, so a text change needs a repaint.
			Invalidate();
			base.OnTextChanged(e);
		}
		
		private bool showNumbers = true;
		/// <summary>
		/// Indicates whether a control indicates numbers for large ticks
		/// </summary>
		[ 
		Category("Appearance"),
		DefaultValue(true),
		Description("Indicate if the control paints dial numbers")
		]
		public bool ShowNumbers
		{
			get { return showNumbers;}
			set 
			{
				if (showNumbers != value)
				{
					showNumbers = value;
					Invalidate();
				}
			}
		}		

		private bool showTicks = true;
		/// <summary>
		/// Indicates whether a control indicates ticks 
		/// </summary>
		[ 
			Category("Appearance"),
			DefaultValue(true),
			Description("Indicate if the control paints dial ticks")
		]
	public bool ShowTicks
		{
			get { return showTicks;}
			set 
			{
				if (showTicks != value)
				{
					showTicks = value;
					Invalidate();
				}
			}
		}
		
		private bool showValue = false;

		/// <summary>
		/// Inficates whether to show current value or not 
		/// </summary>
		[ 
			DefaultValue(false),
			Category("Appearance"),
			Description("Indicate if the control paints current value")
		]
		public bool ShowValue
		{
			get { return showValue;}
			set 
			{
				if (showValue != value)
				{
					showValue = value;
					Invalidate();
				}
			}
		}

		/// <summary>
		/// A tick is large when its value itself, not its offset from Minimum, is a multiple of
		/// this. Draw takes the remainder by it, so it must not be zero.
		/// </summary>
		private int largeTickFrequency = 10;
		/// <summary>
		/// Define frequency of large ticks
		/// </summary>
		[ 
			Category("Appearance"),
			DefaultValue(10),
			Description ("Define frequency of large ticks")
		]
		public int LargeTickFrequency
		{
			get { return largeTickFrequency;}
			set 
			{
				if (largeTickFrequency != value)
				{
					largeTickFrequency = value;
					Invalidate();
				}
			}
		}		

		/// <summary>
		/// Step between drawn ticks, counted from Minimum. It must be positive for the tick loop in
		/// Draw to advance.
		/// </summary>
		private int smallTickFrequency = 2;
		/// <summary>
		/// Define frequency of small ticks
		/// </summary>
		[
			DefaultValue(2),
			Description ("Define frequency of small ticks"),
			Category("Appearance")
		]
		public int SmallTickFrequency
		{
			get { return smallTickFrequency;}
			set 
			{
				if (smallTickFrequency != value)
				{
					smallTickFrequency = value;
					Invalidate();
				}
			}
		}

		private int totalAngle = 270;
		/// <summary>
		/// Angle behind minimum and maximum positions
		/// </summary>
		[
			DefaultValue(270),
			Category("Appearance"),
			Description ("Angle behind minimum and maximum positions")
		]
	public int TotalAngle
		{
			get { return totalAngle;}
			set 
			{
				if (totalAngle != value)
				{
					totalAngle = value;
					Invalidate();
				}
			}
		}
		
		private int dialRadius = 30;
		/// <summary>
		/// Radius of dial
		/// </summary>
		[
			 DefaultValue(30),
			Category("Appearance"),
			Description ("Radius of dial")
		]
	public int DialRadius
		{
			get { return dialRadius;}
			set 
			{
				if (dialRadius != value)
				{
					dialRadius = value;
					Invalidate();
				}
			}
		}

		private Color dialColor = Color.White;
		/// <summary>
		/// Color of the dial
		/// </summary>
		[ 
			DefaultValue(typeof(Color), "White"),
			Category("Appearance"),
			Description ("Color of the dial")
		]
		public Color DialColor
		{
			get { return dialColor;}
			set 
			{
				if (dialColor != value)
				{
					dialColor = value;
					Invalidate();
				}
			}
		}

		private Color activeLedColor = Color.LightGreen;
		/// <summary>
		/// Active led color
		/// </summary>
		[ 
			DefaultValue(typeof(Color), "LightGreen"),
			Category("Appearance"),
			Description ("Active led color")
		]
		public Color ActiveLedColor
		{
			get { return activeLedColor;}
			set 
			{
				if (value != activeLedColor)
				{
					activeLedColor = value;
					Invalidate();
				}
			}
		}
    
		private Color inactiveLedColor = Color.Green;
		/// <summary>
		/// Inactive led color
		/// </summary>
		[ 
			DefaultValue(typeof(Color), "Green"),
			Category("Appearance"),
			Description ("Inactive led color")
		]
		public Color InactiveLedColor
		{
			get { return inactiveLedColor;}
			set 
			{
				if (value != inactiveLedColor)
				{
					inactiveLedColor = value;
					Invalidate();
				}
			}
		}

		/// <summary>
		/// Paints a dial
		/// </summary>
		/// <param name="g">graphics</param>
		/// <param name="p">point</param>
		/// <param name="angle">angle</param>
		private void DrawDial(Graphics g, Point p, float angle)
		{
			//bg ellipse
			Rectangle ellipseRect = new Rectangle(p.X - dialRadius, p.Y - dialRadius, dialRadius * 2, dialRadius * 2);
			//light gradient brush
			float x = p.X - dialRadius * 0.6f;
			float y = p.Y - dialRadius * 0.6f;
			// The gradient ellipse is centred 0.6 radius up and left of the dial centre, with 1.85
			// times the dial radius. It therefore covers the dial, with DialColor brightest toward
			// the upper left and the colour scaled by 0.4 at its rim.
			float d = dialRadius * 1.85f;
			GraphicsPath path = new GraphicsPath();
			path.AddEllipse(x - d, y - d, d * 2.0f, d * 2.0f);
			PathGradientBrush brush = new PathGradientBrush(path);
			brush.CenterColor = dialColor;
			brush.SurroundColors = new Color[] {
				GraphicsUtils.ScaleColor(dialColor, 0.4f)};
			
			// The container restores the caller's smoothing mode at EndContainer, so anti-aliasing
			// applies only to the dial, marker and value text.
			GraphicsContainer container = g.BeginContainer();
			g.SmoothingMode = SmoothingMode.AntiAlias;			
			g.FillEllipse(brush, ellipseRect);
			
			DrawPointer(g, p, angle);
			if (showValue)
			{
				StringFormat format = new StringFormat();
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				g.DrawString(FormatValue(Value),
					this.Font,
					new SolidBrush(ForeColor),
					ellipseRect,
					format);
			}
			g.EndContainer(container);
		}

		private void DrawPointer(Graphics g, Point p, float angle)
		{
			// Turns the sweep angle back into an angle from straight up, as in PointToValue. With
			// TotalAngle 270, an angle of 0 gives 135, so sin and cos place the marker at the
			// lower left, 6 pixels inside the dial edge.
			float a = totalAngle / 2.0f - angle;
			int m = dialRadius - 6;
			double x = p.X - Math.Sin(a / 180f * Math.PI) * m;
			double y = p.Y - Math.Cos(a / 180f * Math.PI) * m;


			Rectangle ledRect = new Rectangle((int)x - 2, (int)y - 2, 5, 5);
			Brush ledBrush;

			// The marker uses the active colour while the control holds mouse capture.
			if (Capture)
				ledBrush = new SolidBrush(activeLedColor);
			else
				ledBrush = new SolidBrush(inactiveLedColor);
			g.FillEllipse(ledBrush, ledRect);
		}

		/// <summary>
		/// Draws the Knob
		/// </summary>
		/// <param name="g">canvas graphics</param>
		/// <param name="r">rectangle to be repainted</param>
		protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw(g, r);
			Pen pen = new Pen(this.ForeColor);
			Brush brush = new SolidBrush(this.ForeColor);
			Point p = Center;
			float rate = ((float) this.Value - (float) this.Minimum) / ((float) this.Maximum - (float) this.Minimum);
			float a = rate * totalAngle;
			DrawDial(g, p, a);
			// These are radii from the centre: ticks start 2 pixels past the dial, small ticks end
			// 3 pixels further out and large ticks 5 more. With DialRadius 30, that gives 32, 35
			// and 40.
			int largeTickEdge = dialRadius + 2;
			int smallTickEdge = largeTickEdge + 3;
			int numbersEdge = smallTickEdge + 5;
			if (ShowTicks)
			{
				// Maximum gets a tick only when the range is a multiple of the step.
				for(int i = Minimum; i <= Maximum; i += this.smallTickFrequency)
				{
					rate = ((float) i - (float) this.Minimum) / ((float) this.Maximum - (float) this.Minimum);
					float a1 = rate * totalAngle;
					a = totalAngle / 2.0f - a1;
					double xs = p.X - Math.Sin(a / 180f * Math.PI) * largeTickEdge;
					double ys = p.Y - Math.Cos(a/ 180f * Math.PI) * largeTickEdge;
					double xe = smallTickEdge;
					// With Minimum 5 and frequencies 2 and 10, every drawn value is odd, so no
					// tick is ever large.
					if (i % this.largeTickFrequency == 0)
					{
						xe = numbersEdge;
						if (showNumbers)
						{
							int numbersRadius = numbersEdge + Font.Height;
							double xn = p.X - Math.Sin(a/180f * Math.PI) * numbersRadius;
							double yn = p.Y - Math.Cos(a/180f * Math.PI) * numbersRadius;
							string text = FormatValue(i);                                
							SizeF textSize = g.MeasureString(text, Font);
							xn -= textSize.Width / 2;
							yn -= textSize.Height / 2;
							g.DrawString(text, Font, brush, new Point((int)xn, (int)yn));
						}	                    
					}
					double xt = p.X - Math.Sin(a/180f * Math.PI) * xe;
					double yt = p.Y - Math.Cos(a/180f * Math.PI) * xe;
					g.DrawLine(pen, (int)xs, (int)ys, (int)xt, (int)yt);
				}
			}
			// The caption is centred horizontally below the dial, half a font height past the
			// number radius.
			g.DrawString(Text, Font, brush, new Point((int)(p.X - g.MeasureString(Text, Font).Width / 2), p.Y + (numbersEdge + Font.Height / 2)));
		}

		/// <summary>
		/// Indicates wether a control could be editable
		/// </summary>
		protected override bool Editable
		{
			get
			{
				return true;
			}
		}

		/// <summary>
		/// Integer midpoint of WorkRectangle. Both drawing and PointToValue measure from it.
		/// </summary>
		private Point Center
		{
			get 
			{
				Rectangle r = WorkRectangle;
				return new Point((r.Left + r.Right) / 2, (r.Top + r.Bottom) / 2); 
			}
		}

		protected override Size DefaultSize
		{
			get
			{
				return new Size(128, 128);
			}
		}
	}
}

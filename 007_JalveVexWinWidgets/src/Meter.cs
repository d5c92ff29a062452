/*
 * Draws an analog dial whose pivot is the bottom middle of the work area. The inherited Value,
 * Minimum and Maximum map linearly onto an arc of TotalAngle degrees centred on straight up. Draw
 * paints an optional gradient background, the caption and the pointer through DrawPointer. It then
 * draws one tick per SmallTickFrequency step, lengthened at multiples of LargeTickFrequency and
 * labelled at multiples of NumberFrequency. Each property setter invalidates only when its value
 * changes, so the next paint picks up the new setting.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets
{
	/// <summary>
	/// Analog dial meter.
	/// </summary>
	[ToolboxBitmap(typeof(global::JalveVex.Win.Widgets.Meter))]
	public class Meter : ValuePresenter
	{


		bool				showNumbers = true;
		int					largeTickFrequency = 20;
		int					smallTickFrequency = 5;
		int					numberFrequency = 25;
		Color				pointerColor = Color.Red;
		Color				dangerColor = Color.Red;
		int 				dangerValue = 70;
		bool				showGradient = false;
		int 				totalAngle = 130;

			
		public Meter()
		{
		}


		#region Event Handling

		//------------------------------------------------
		protected override void OnTextChanged(EventArgs e)
		{
			this.Invalidate();
			base.OnTextChanged (e);
		}


		#endregion

		

		#region Layout Properties

			

		#endregion
			
		#region Private methods

	
		Point Center
		{
			get
			{
				Rectangle r = this.WorkRectangle;
				return new Point((r.Left+r.Right)/2, r.Bottom);
			}
		}
		/// <summary>
		/// This is the largest radius that fits. The pivot sits on the bottom edge, so the arc is
		/// bounded by the height and by half the width: a 168x96 area gives min(96, 84) = 84.
		/// </summary>
		int Radius
		{
			get
			{
				Rectangle r = this.WorkRectangle;
				return (r.Height < r.Width/2) ? r.Height : r.Width/2;
			}
		}	 

		private void DrawPointer (Graphics g, Point onPoint, float angle, float rad )
		{
			// Angles count from the left end of the arc, and a turns them into degrees from
			// vertical. With TotalAngle 130, angle 0 points 65 degrees left of up, 65 points
			// straight up, and 130 points 65 degrees right. Subtracting the sine moves left for
			// positive a, and subtracting the cosine moves up while the arc stays within 180
			// degrees.
			float a = totalAngle/2f-angle;
			double x1 = onPoint.X - Math.Sin (a/180*Math.PI)*rad;
			double y1 = onPoint.Y - Math.Cos (a/180*Math.PI)*rad;
			Point offPoint = new Point ((int)x1, (int)y1);
			g.DrawLine (new Pen (this.PointerColor), onPoint, offPoint);
		}
		#endregion

		#region Overridables
					protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw (g, r);

			Rectangle wr = this.WorkRectangle;
			Pen 	pen = new Pen (this.ForeColor);
			Pen		dangerPen = new Pen (this.dangerColor);
			Brush	br;

			// The gradient runs top to bottom, from a colour derived from BackColor with factor
			// 0.5 to BackColor itself.
			if (this.ShowGradient)
			{
				br = new System.Drawing.Drawing2D.LinearGradientBrush(wr, GraphicsUtils.ScaleColor(this.BackColor, 0.5f), this.BackColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical);
				g.FillRectangle(br, wr);
			}
			br = new SolidBrush(this.ForeColor);

			Point center = this.Center;
			// All scale radii are fractions of Radius. With Radius 84 this gives 67, a pointer
			// 53.6 long, tick inner ends at 46, small ticks out to 49 and large ticks out to 55.
			int 	radius = (int)(this.Radius*0.8f);

			// This is the fraction of the range covered. Minimum 0, Maximum 100 and Value 50 give
			// 0.5, which is an angle of 65 degrees and a vertical pointer.
			float y = (Value-Minimum)/((float)Maximum-(float)Minimum);

			float angle;
			
			angle = y*totalAngle;


		
			// The caption is centred horizontally, about 15 pixels above the pivot.
			if (this.Text != "")
				g.DrawString (this.Text, Font, br, new Point((int)(center.X-g.MeasureString (this.Text, Font).Width/2), center.Y-15-Font.Height/2));
			
			DrawPointer(g, center, angle, radius*0.8f);

			int  radiusError = (int)(radius*0.7f);

			int radius1, radius1_1;
			radius1 = radiusError + 3;
			radius1_1 = radius1 + 6;

			// Ticks start at Minimum and step by SmallTickFrequency, which must be positive for
			// the loop to end. The large-tick and number tests use v itself, not v-Minimum. So
			// with Minimum 0 and the defaults, large ticks fall at 0, 20, 40 and so on, and
			// numbers at 0, 25, 50, 75 and 100.
			for (int v = Minimum; v <= Maximum; v += smallTickFrequency)
			{
				y = (v-Minimum) / ((float)Maximum-(float)Minimum);

				angle = y*totalAngle;
				float a = totalAngle/2f-angle;
				double	x1_1 = center.X - Math.Sin (a/180*Math.PI)*radiusError;
				double	y1_1 = center.Y - Math.Cos (a/180*Math.PI)*radiusError;
				int rad;

				rad = radius1;
				if (v%largeTickFrequency == 0)
					rad = radius1_1;
				if (this.showNumbers)
				{
					if (v%numberFrequency == 0)
					{
						// Labels sit one font height beyond the large-tick tips and are centred on
						// that point by subtracting half their measured size.
						int rad1 = radius1_1 + this.Font.Height;
						double	numberX = center.X - Math.Sin (a/180*Math.PI)*rad1;
						double	numberY = center.Y - Math.Cos (a/180*Math.PI)*rad1;
						string	s = this.FormatValue(v);
						SizeF sz = g.MeasureString (s, this.Font);
						numberX -= sz.Width/2;
						numberY -= sz.Height/2;
						g.DrawString (s, this.Font, br, new Point((int)numberX, (int)numberY));
					}

				}


				double	x2_1 = center.X - Math.Sin (a/180*Math.PI)*rad;
				double	y2_1 = center.Y - Math.Cos (a/180*Math.PI)*rad;
				PointF p1_1 = new PointF((float)x1_1, (float)y1_1);
				PointF p2_1 = new PointF((float)x2_1, (float)y2_1);


				// Ticks at DangerValue and above use DangerColor; with the default, that is 70
				// upward.
				if (v < this.dangerValue)
					g.DrawLine (pen, p1_1, p2_1);
		
				else
					g.DrawLine (dangerPen, p1_1, p2_1);

				g.DrawString (this.Text, Font, br, new Point((int)(center.X-g.MeasureString (this.Text, Font).Width/2), center.Y+radius1_1 + Font.Height/2));
			}
			g.Flush();
		}
		protected override Size DefaultSize
		{
			get
			{

				return new Size(168, 96);
			}
		}
		#endregion

		#region Properties

		

		[DefaultValue(true), Description("Indicate if the control paints scale numbers"), Category("Appearance")]
		public bool ShowNumbers
		{
			get
			{
				return this.showNumbers;
			}

			set
			{
				if (showNumbers != value)
				{
					showNumbers = value;
					this.Invalidate();
				}
			}
		}

		[DefaultValue(20), Description("Define frequency of large ticks"), Category("Appearance")]
		public int LargeTickFrequency
		{
			get
			{
				return this.largeTickFrequency;
			}
			set
			{
				if (this.largeTickFrequency != value)
				{
					this.largeTickFrequency = value;
					this.Invalidate();
				}
			}
		}
		[DefaultValue(5), Description("Define frequency of small ticks"), Category("Appearance")]
		public int SmallTickFrequency
		{
			get
			{
				return this.smallTickFrequency;
			}

			set
			{
				if (this.smallTickFrequency != value)
				{
					this.smallTickFrequency = value;
					this.Invalidate();
				}
			}
		}
		[DefaultValue(25), Description("Define frequency of numbers"), Category("Appearance")]
		public int NumberFrequency
		{
			get
			{
				return numberFrequency;
			}
				
			set
			{
				if (numberFrequency != value)
				{
					numberFrequency = value;
					this.Invalidate();
				}

			}
		}
		[DefaultValue(typeof(Color), "Red"), Description("Color of the  pointer"), Category("Appearance")]
		public Color PointerColor
		{
			get
			{
				return this.pointerColor;
			}

			set
			{
				if (this.pointerColor != value)
				{
					this.pointerColor = value;
					this.Invalidate();
				}

			}
		}
		[DefaultValue(typeof(Color), "Red"), Description("Danger color."), Category("Appearance")]
		public Color DangerColor
		{
			get
			{
				return this.dangerColor;
			}

			set
			{
				if (this.dangerColor != value)
				{
					this.dangerColor = value;
					this.Invalidate();
				}

			}
		}
		[DefaultValue(70), Description("Danger Value"), Category("Behavior")]
		public int DangerValue
		{
			get
			{
				return this.dangerValue;
			}

			set
			{
				if (this.dangerValue != value)
				{
					this.dangerValue = value;
					this.Invalidate();
				}

			}
		}
		[DefaultValue(false), Description("Gets or sets whether control should use gradient background"), Category("Appearance")]
		public bool ShowGradient
		{
			get
			{
				return this.showGradient;
			}

			set
			{
				if (this.showGradient != value)
				{
					this.showGradient = value;
					this.Invalidate();

				}
			}
		}

		[DefaultValue(130), Description("Angle behind minimum and maximum positions"), Category("Behavior")]
		public int TotalAngle
		{
			get
			{
				return this.totalAngle;
			}

			set
			{
				if ((this.totalAngle != value))
				{
					this.totalAngle = value;
					this.Invalidate();
				}
			}
		}

		#endregion
	}
}

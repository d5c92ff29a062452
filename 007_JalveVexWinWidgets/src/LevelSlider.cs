/*
 * Adds a draggable thumb on top of the LevelBar meter. Draw paints the inherited bar and then a
 * bevelled thumb whose centre sits at Value's fraction of TrackRectangle. PointToValue maps a
 * point along the same track back to a value, clamping outside it. Both measure vertical positions
 * from the bottom and horizontal ones from the left. The thumb's inner LED uses the active colour
 * while the control holds mouse capture.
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
	[ToolboxBitmap(typeof(LevelSlider))]
	[DefaultProperty("Value")]
	[DefaultEvent("ValueChanged")]
	public class LevelSlider: LevelBar
	{
		public LevelSlider()
		{
			SetStyle(ControlStyles.Selectable, true );
		}

		/// <summary>
		/// LevelBar has no LED colours, so the slider declares its own.
		/// </summary>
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
		/// Converts point to value
		/// </summary>
		/// <param name="p">point</param>
		/// <returns>value</returns>
		protected override int PointToValue(Point p)
		{
			// A WorkRectangle 128 high starting at 0 gives a track from 5 to 123. A point at y 64
			// then yields (123 - 64) / 118 = 0.5, which is 50 for range 0..100.
			Rectangle rect = TrackRectangle;
			double r;
			if (Orientation == Orientation.Vertical)
			{
				if (p.Y >= rect.Bottom)
					return Minimum;
				if (p.Y <= rect.Top)
					return Maximum;
				r = ((double) (rect.Y + rect.Height - p.Y) / (double) rect.Height);
			}
			else
			{
				if (p.X <= rect.Left)
					return Minimum;
				if (p.X >= rect.Right)
					return Maximum;
				r = ((float)(p.X - rect.X)/ (float)rect.Width);
			}
			// The fraction is truncated toward zero when scaled into the range.
			return ((int) (r * (Maximum - Minimum)) + Minimum);
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
		}

		/// <summary>
		/// Half the thumb's thickness. It is also the inset at each track end, so a thumb centred
		/// on either end still fits inside the work area.
		/// </summary>
		private const int sliderHalfHeight = 5;

		private void DrawSlider(Graphics g, Point p)
		{
            Rectangle rect = WorkRectangle;
            Rectangle sliderRect;
			// The thumb spans the full cross width and 10 pixels along the track, centred on p.
			if (Orientation == Orientation.Vertical)
				sliderRect = new Rectangle(rect.X, p.Y - sliderHalfHeight, rect.Width, sliderHalfHeight * 2);
			else
				sliderRect = new Rectangle(p.X - sliderHalfHeight, rect.Y, sliderHalfHeight * 2, rect.Height);

			Point ul = sliderRect.Location;
			Point br = sliderRect.Location + sliderRect.Size;
			Pen bglPen = SystemPens.ControlLightLight;
			Pen dPen = SystemPens.ControlDark;
			Rectangle r = sliderRect;
			Brush bgBrush = new LinearGradientBrush(r, Color.White, Color.Gray, LinearGradientMode.Horizontal);
			g.FillRectangle(bgBrush, sliderRect);
			// Light lines on the top and left edges and dark ones on the bottom and right give a
			// raised look.
			g.DrawLine(bglPen, ul.X, ul.Y, ul.X, br.Y);
			g.DrawLine(bglPen, ul.X, ul.Y, br.X, ul.Y);
			g.DrawLine(dPen, ul.X, br.Y, br.X, br.Y);
			g.DrawLine(dPen, br.X, ul.Y, br.X, br.Y);

			Brush l2Brush;
			if (this.Capture)
				l2Brush = new SolidBrush(activeLedColor);
			else
				l2Brush = new SolidBrush(inactiveLedColor);

			Rectangle led2Rect = sliderRect;
			// The inner LED is the thumb shrunk by 3 pixels on every side.
			led2Rect.Inflate(-3, -3);
			g.FillRectangle(l2Brush, led2Rect);
		}

		/// <summary>
		/// Draws the Slider
		/// </summary>
		/// <param name="g">canvas graphics</param>
		/// <param name="r">rectangle to be repainted</param>
		protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw(g, r);
            Rectangle rect = TrackRectangle;
			// Inverse of PointToValue: the value's fraction of the range sets the thumb centre,
			// counted up from the track bottom or right from its left.
			float rate = ((float) this.Value - (float) this.Minimum) / ((float) this.Maximum - (float) this.Minimum);
            Point p;
            if (Orientation == Orientation.Vertical)
            {
                int y = (int)(rate * rect.Height);
                p = new Point(rect.X + rect.Width / 2, rect.Y + rect.Height - y);
            }
            else
            {
                int x = (int)(rate * rect.Width);
                p = new Point(rect.X + x, rect.Y + rect.Height / 2);
            }
			DrawSlider(g, p);
		}

		protected override bool Editable
		{
			get
			{
				return true;
			}
		}

		private Rectangle TrackRectangle
		{
			get
			{
				Rectangle result = WorkRectangle;
                if (Orientation == Orientation.Vertical)
                {
                    result.Y += sliderHalfHeight;
                    result.Height -= sliderHalfHeight * 2;
                }
                else
                {
                    result.X += sliderHalfHeight;
                    result.Width -= sliderHalfHeight * 2;
                }
				return result;
			}
		}
    }
}

/*
 * Renders Text as a dot-matrix display. The text is drawn into an off-screen bitmap one third the
 * size of the work area, and every bitmap pixel becomes a small square dot, either lit in
 * ForeColor or dimmed. Scrolling is driven by a WinForms Timer whose ticks shift the text offset
 * and repaint. The scroll start is computed lazily: ResetScroll zeroes the measured text length,
 * and the next Draw then measures the text and sets the start offset and direction for the current
 * ScrollStyle.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using System.Windows.Forms;

namespace JalveVex.Win.Widgets
{
	/// <summary>
	/// Dot-matrix text display with optional text scrolling.
	/// </summary>
	[ToolboxBitmap(typeof(global::JalveVex.Win.Widgets.Matrix))]
	public class Matrix : InstrumentationControl
	{

		private Timer timer;

		/// <summary>
		/// Measured text width in pixels. Zero means the scroll is not yet set up, which makes the
		/// next Draw call InitScroll. text_dx is the text position in dots, and text_move is its
		/// step per tick, -1 or +1.
		/// </summary>
		int 		textLenght = 0;
		int			text_dx = 0;
		int			text_move = 0;
		bool		scrollText = false;
		int			scrollInterval = 100;
		TextScrollStyle scrollStyle = TextScrollStyle.RightToLeft;
		

		public Matrix(): base()
		{
			BackColor = Color.Black;
			ForeColor = Color.Lime;
		}

		protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if (timer != null)
				{
					timer.Dispose();
					timer = null;
				}
			}
			base.Dispose( disposing );
		}

		

		protected override void Draw(Graphics g, Rectangle r)
		{
			base.Draw (g, r);

			if ((this.textLenght == 0) && this.ScrollText)
				InitScroll(g);

			Rectangle	wr = this.WorkRectangle;
			// There is one dot per 3 screen pixels, so a 200x100 work area gives a 66x33 bitmap.
			int	w = wr.Width/3;
			int h = wr.Height/3;

			Bitmap bmp = new Bitmap(w, h);
			Graphics g1 = Graphics.FromImage(bmp);
			g1.FillRectangle(Brushes.Black, 0, 0, w, h);
			g1.DrawString (this.Text, this.Font, Brushes.White, text_dx+1, 1);

		
			Brush br = new SolidBrush(this.ForeColor);
			// Unlit dots use ForeColor with each channel divided by 3. For example, Lime (0,255,0)
			// becomes (0,85,0).
			Brush br2 = new SolidBrush(Color.FromArgb(this.ForeColor.R/3, this.ForeColor.G/3, this.ForeColor.B/3));
			
			for (int x=0; x<w; x++)
			{
				for (int y = 0; y < h; y++)
				{
					// Text is drawn white on black, so any non-zero red channel counts as lit,
					// anti-aliased edge pixels included.
					Color c = bmp.GetPixel(x, y);
					Brush brush;
					if (c.R != 0)
						brush = br;
					else
						brush = br2;

					// A 2x2 square on a 3-pixel pitch leaves a one-pixel gap between dots.
					g.FillRectangle (brush, wr.X+1+x*3, wr.Y+1+y*3, 2, 2);
				}
			}
			

			g1.Dispose();
			bmp.Dispose();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			this.ResetScroll();
			this.Invalidate();
			base.OnTextChanged (e);
		}

		protected override void OnResize(EventArgs e)
		{
			this.ResetScroll();
			base.OnResize (e);
		}

		
		
		protected override Size DefaultSize
		{
			get
			{
				return new Size(200, 100);
			}
		}
	
		void CreateTimer()
		{
			if (this.timer == null)
			{
				timer = new Timer();
				timer.Tick += new EventHandler(timer_Tick);
			}

		}
		void DisposeTimer()
		{
			if (this.timer != null)
			{
				timer.Dispose();
				timer = null;
			}
		}

		/// <summary>
		/// With no timer yet, interval and state wait in the fields until the ScrollText setter
		/// creates one and calls this.
		/// </summary>
		void UpdateTimerSettings()
		{
			if (this.timer != null)
			{
				this.timer.Interval = this.scrollInterval;
				this.timer.Enabled = this.scrollText;

			}
		}
		void InitScroll(Graphics g)
		{
			textLenght = (int)g.MeasureString (this.Text, this.Font).Width;
			// RightToLeft and Reverse start just past the right edge (the bitmap width) and move
			// left. LeftToRight starts one text width left of the visible area and moves right.
			switch (scrollStyle)
			{
				case TextScrollStyle.RightToLeft:
					this.text_dx = this.WorkRectangle.Width/3;
					this.text_move = -1;
					break;

				case TextScrollStyle.LeftToRight:
					this.text_dx = -this.textLenght;
					this.text_move = 1;
					break;
				case TextScrollStyle.Reverse:
					this.text_dx = this.WorkRectangle.Width/3;
					this.text_move = -1;
					break;
			}
		}

		void ResetScroll()
		{
			this.textLenght = 0;
			this.text_dx = 0;
		}
		void DoScroll()
		{
			// Invalidate only queues a repaint, so a reset made below is what gets painted. The
			// text stays in play while it overlaps the bitmap within one dot: with 66 dots and
			// 40-pixel text, text_dx runs from 67 down to -41.
			text_dx += text_move;
			this.Invalidate();
			if ((text_dx >= -this.textLenght-1)  && (text_dx <= 1+this.WorkRectangle.Width/3))
				return;

			switch (this.scrollStyle)
			{
				case TextScrollStyle.RightToLeft:
						this.text_dx = WorkRectangle.Width/3;
					break;
				case TextScrollStyle.LeftToRight:
					this.text_dx = -this.textLenght;
					break;
				case TextScrollStyle.Reverse:
					// Reverse bounces: the direction flips, and the next tick moves the text back
					// into range.
					this.text_move *= -1;
					break;
			}

		}


		private void timer_Tick(object sender, EventArgs e)
		{
			this.DoScroll();
		}
		

		#region Properties

		


		[Category("Appearance"), Description("Indicate whether text should be scrolled"), DefaultValue(false)]
		public bool ScrollText
		{
			get
			{
				return this.scrollText;
			}
			set
			{
				if (value != this.scrollText)
				{
					// With scrolling on, the next Draw re-runs InitScroll. With it off, the text
					// stays at offset 0.
					this.ResetScroll();
					this.scrollText = value;
					if (this.scrollText)
						CreateTimer();
					
					// A timer created earlier is kept when scrolling turns off;
					// UpdateTimerSettings then just disables it.
					if (this.timer != null)
						UpdateTimerSettings();


					this.Invalidate();

				}
			}
		}

		[Category("Appearance"), Description("Scrolling ticks interval"), DefaultValue(100)]
		public int ScrollInterval
		{
			get
			{
				return this.scrollInterval;
			}
			set
			{
				if (value != this.scrollInterval)
				{
					this.scrollInterval = value;
					this.UpdateTimerSettings();
				}
			}
		}

		[Category("Appearance"), Description("Text scrolling direction"), DefaultValue(TextScrollStyle.RightToLeft)]
		public TextScrollStyle ScrollStyle
		{
			get
			{
				return this.scrollStyle;
			}
			set
			{
				if (value != this.scrollStyle)
				{
					this.scrollStyle = value;
					// The new direction takes effect at the next Draw, through InitScroll.
					this.ResetScroll();
				}
			}
		}

		[DefaultValue(typeof(Color), "Lime")]
		public override Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}

		[DefaultValue(typeof(Color), "Black")]
		public override Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				base.BackColor = value;
			}
		}

		#endregion
	}

	
}

using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;

namespace JalveVex.Win.Widgets 
{
	/// <summary>
	/// Represents a termometer widget
	/// </summary>
	[ToolboxBitmap(typeof(Thermometer)),DefaultProperty("Value")]
	public class Thermometer : ValuePresenter
	{
		bool showNumbers=true;
		int largeTickFrequency=10;
		int smallTickFrequency=2;
		int numberFrequency=20;
		Color pointerColor=Color.Red;
			
		/// <summary>
		/// These set the top clearance: y1 sits r1+r2+r1 = 7 px below the top of the work area.
		/// </summary>
		const int r1=1;
        const int r2=5;

		/// <summary>
		/// Initializes a new instance of the <see cref="Thermometer"/> class.
		/// </summary>
		public Thermometer()
		{
		}

		/// <summary>
		/// OnTextChanged Event
		/// </summary>
		protected override void OnTextChanged(EventArgs e)
		{
			// Text is painted beside the scale, so any change to it must repaint.
			Invalidate();
			base.OnTextChanged (e);
		}

		/// <summary>
		/// Paints the control
		/// </summary>		
		protected override void Draw(Graphics g,Rectangle r)
		{			
			Rectangle area=this.WorkRectangle;
			base.Draw(g, r);
						
			// Getting classic GDI+ pen and colors
			Pen p=new Pen(this.ForeColor);
			Brush d=new SolidBrush(pointerColor);
			Brush black=new SolidBrush(this.ForeColor);
	
			
			int y1=area.Y+r1+r2+r1;
			// The tube bottom leaves 23 px for the bulb. x1 keeps 23 px plus one font height free
			// on the right for the rotated Text, and y3, the bulb centre, is 10 px below y2.
			int y2=area.Bottom-3-14-6;
			int x1=area.Right-14-5-4- Font.Height;
			int y3=y2+3+2+5;
		
			// This is 0 at Minimum and 1 at Maximum. Example: a range of 0..100, Value 25 and a
			// tube of 140 px give a 35 px column.
			float	percent=(Value-Minimum)/((float)Maximum-(float)Minimum);
			int hh=(int)(percent*(y2-y1));
		
			base.Draw(g, r);
			g.DrawArc(p,x1-1-3,y1-1-3,8,8,180,180);
			g.DrawLine(p,x1-1-3,y1,x1-1-3,y2+3);
			g.DrawLine(p,x1+1+3,y1,x1+1+3,y2+3);
		
			g.FillEllipse(d,x1-5,y3-5,10,10);
			// The column runs 8 px past y2 so that it joins the filled bulb.
			g.FillRectangle(d,x1-1,y2-hh,3,hh+8);
			// Starting at -60 with a 300 degree sweep leaves a 60 degree gap centred on the top,
			// where the tube enters the bulb.
			g.DrawArc(p,x1-5-3,y3-5-3,16,16,-60,300);

			// SmallTickFrequency must be positive or this loop never ends, and a
			// LargeTickFrequency of zero throws on the modulo. Large ticks and numbers are chosen
			// by i itself, not by its offset from Minimum, so with Minimum 5 and step 2 no tick
			// lands on a multiple of 10.
			for(int i=Minimum;i<=Maximum;i+=this.smallTickFrequency)
			{

				percent=(i-Minimum)/((float)Maximum - (float)Minimum);
				int ty=y2-(int)(percent*(y2-y1));
				int w=3;
				if(i%largeTickFrequency==0) w=7;
				
				if(this.showNumbers && i%numberFrequency==0)
				{
					float tx1=x1-2-12;
					float ty1=ty+2;
					
					string sText=this.FormatValue(i);
					SizeF s=g.MeasureString(sText,this.Font);
					tx1-=s.Width;
					ty1-=s.Height/2;
					g.DrawString(sText,this.Font,black,new PointF((int)tx1,(int)ty1));				   
				}
			
				g.DrawLine(p,x1-2-5,ty,x1-2-5-w,ty);
				g.DrawLine(p,x1+2+5,ty,x1+2+5+w,ty);
			}

			// RotateTransform(-90) maps a drawing point (u,v) to (v,-u), so drawing at (-ty1,tx1)
			// puts the text at (tx1,ty1), reading bottom to top. Adding half the text width to ty1
			// centres it vertically.
			if(this.Text!="")
			{
				float tx1=x1+2+12;				
				float ty1=(area.Bottom-area.Top)/2;
				
				SizeF s=g.MeasureString(this.Text,this.Font);
				tx1+=s.Height/2;
				ty1+=s.Width/2;
										
				System.Drawing.Drawing2D.GraphicsContainer gc=g.BeginContainer();
				g.RotateTransform(-90);
				g.DrawString(Text,this.Font,black,new PointF(-(int)ty1,(int)tx1));				   
				g.EndContainer(gc);
			}
			
			g.Flush();

		}

		/// <summary>
		/// Talks to the control how big it want to be by default
		/// </summary>
		protected override System.Drawing.Size DefaultSize
		{
			get
			{
				return new Size(80, 184);
			}
		}
		
		/// <summary>
		/// Indicates if the control should draw tick numbers
		/// </summary>
		[Category("Appearance")]
		[Description("Indicate if the control paints scale numbers")]
		[DefaultValue(true)]
		public bool ShowNumbers
		{
			get { return showNumbers; }
			set 
			{
				if(showNumbers!=value)
				{
				showNumbers=value;
				Invalidate();
				}
			}
		}

		
		/// <summary>
		/// Gets or sets value for tick large frequency
		/// </summary>
		[Category("Appearance")]
		[Description("Define frequency of large ticks")]
		[DefaultValue(10)]
		public int LargeTickFrequency
		{
			get { return largeTickFrequency; }
			set { 
				if (largeTickFrequency!=value)
				{
					largeTickFrequency=value;
					Invalidate();
				}
			}
		}

		
		/// <summary>
		/// Gets or sets value for tick small frequency
		/// </summary>
		[Category("Appearance")]
		[Description("Define frequency of small ticks")]
		[DefaultValue(2)]     
		public int SmallTickFrequency
		{
			get { return smallTickFrequency; }
			set { 
				if (smallTickFrequency!=value)
				{
					smallTickFrequency=value;
					Invalidate();
				}
			}

		}

		/// <summary>
		/// Gets or sets value for numbers frequency
		/// </summary>
		[Category("Appearance")]
		[Description("Define frequency of numbers")]
		[DefaultValue(20)]
		public int NumberFrequency
		{
			get { return numberFrequency; }
			set { 
				if(numberFrequency!=value) 
				{
					numberFrequency = value; 
					Invalidate();
				}
				
			}
		}

		/// <summary>
		/// Gets or sets the color of the pointer
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(typeof(Color), "Red")]
		[Description("Color of the  pointer")]  
		public Color PointerColor
		{
			get { return pointerColor; }
			set { 
				if(pointerColor!=value)
				{
					pointerColor=value;
					this.Invalidate(); 
				}
			}
		}

		int numberScale=1;
		/// <summary>
		/// Value counts in steps of 1/NumberScale of the unit on the scale: with NumberScale 2,
		/// Value 56 is 28 on the scale, and the scale numbers are divided by 2 as well.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(1)]
		[Description("Value units per unit of the scale numbers")]
		public int NumberScale
		{
			get { return numberScale; }
			set { 
				if(numberScale!=value)
				{
					numberScale=value;
					Invalidate();
				}
			}
		}

		/// <summary>
		/// The value in scale units: Value divided by NumberScale. Setting it rounds to the
		/// nearest Value.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public double ScaledValue
		{
			get { return Value/(double)numberScale; }
			set { Value=(int)Math.Round(value*numberScale); }
		}

		/// <summary>
		/// Scale numbers are shown in scale units.
		/// </summary>
		protected override string FormatValue(int value)
		{
			return (value/(double)numberScale).ToString("0.##");
		}
	}
}

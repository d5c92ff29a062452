using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;

namespace JalveVex.Win.Widgets 
{
	/// <summary>
	/// Represents a sliding gauge widget.
	/// </summary>
	[ToolboxBitmap(typeof(SlidingGauge))]
	public class SlidingGauge : ValuePresenter
	{
		private int mainInterval=10;
		private int subDivisions=10;  
		private bool showGradient=false;
		private Color pointerColor=Color.Red;

		/// <summary>
		/// Initializes a new instance of the <see cref="SlidingGauge"/> class.
		/// </summary>
		public SlidingGauge()
		{
		}


		/// <summary>
		/// Draws a scale that scrolls past a fixed centre line. The current Value always sits at
		/// the vertical middle, labels every mainInterval units are labelStep pixels apart, and
		/// higher values appear above.
		/// </summary>
		private void DrawGauge(Graphics g)
		{
		   // getting the area where ticks and numbers will be painted
		   Rectangle r=WorkRectangle;
		   // The container restores the caller's clip when EndContainer runs, so ticks and labels
		   // cannot spill outside the work area.
		   GraphicsContainer s=g.BeginContainer();
		   g.IntersectClip(r);				   

		   if(showGradient)
		   {
				// Filling two halves makes the background darkest at the top and bottom edges,
				// shading to BackColor in the middle.
				Rectangle inner=new Rectangle(r.X,r.Y,r.Width,r.Height/2);
				Brush rb=new LinearGradientBrush(inner,Color.Black,BackColor,LinearGradientMode.Vertical);
		   
				g.FillRectangle(rb,inner);  	
		   
				rb.Dispose();
				inner=new Rectangle(r.X,r.Y+r.Height/2,r.Width,r.Height/2);
				rb=new LinearGradientBrush(inner,BackColor,Color.Black,LinearGradientMode.Vertical);
				g.FillRectangle(rb,inner);  	
		   
				rb.Dispose();				
		   
		   }
		   
		   		
		   int y=r.Y+r.Height/2;		   
		   int labelStep=20;

           // Example: a height of 100 gives 100/20+1 = 6 labels, and a height of 120 gives 7,
           // which is rounded up to 8.
           int labelCount=r.Height/labelStep+1;	// +1 because there are too little labels on the near ends
		   if(labelCount%2!=0)labelCount++;			// even, because labels are split between both sides
			
		   // Integer division truncates toward zero, so 47 becomes 40 and -47 becomes -40.
		   int value=Value/mainInterval;
		   value*=mainInterval;
		   	   
		   // With value 40, interval 10 and 6 labels, the loop runs from 10 to 70 inclusive, which
		   // is labelCount+1 labels.
		   int startValue=value-(mainInterval*(labelCount/2));
		   int endValue=startValue+mainInterval*labelCount;

           Pen p=new Pen(ForeColor);						
		   Brush black=new SolidBrush(ForeColor);
					   
		   for(int i=startValue;i<=endValue;i+=mainInterval)
		   {		
				// This is positive when i is below Value, so lower numbers move down. Example:
				// Value 47 and i 40 give y+14.
				int py=y+(int)((double)(Value-i)/mainInterval*labelStep);
  
				g.DrawLine(p,r.Left+6,py,r.Left+12,py);
				g.DrawLine(p,r.Right-6,py,r.Right-12,py);
		 
				// Subdivision ticks fill the space above each label up to the next one. A
				// subDivisions value of 1 or less draws none.
				for(int j=1;j<subDivisions;j++)
				{
					int sy=py-(int)((float)labelStep/subDivisions*j);
					g.DrawLine(p,r.Left+9,sy,r.Left+12,sy);
					g.DrawLine(p,r.Right-9,sy,r.Right-12,sy);
				}

				float tx=r.X+r.Width/2;
				float ty=py;
			    string text=FormatValue(i);
  
				SizeF z=g.MeasureString(text,Font);
				tx-=z.Width/2;
				ty-=z.Height/2;

				g.DrawString(text,Font,black,new PointF((int)tx,(int)ty));				   
		   
		   }
		   
		   g.DrawLine(new Pen(pointerColor),r.Left,y,r.Right,y);
		   g.EndContainer(s);
		   
	   }


		/// <summary>
		/// Called every time the control has to be draw their graphic representation
		/// </summary>		
		protected override void Draw(Graphics g,Rectangle r)
		{
			base.Draw (g, r);
			DrawGauge(g);
		}



		/// <summary>
		/// Gets or sets whether control should use gradient background
		/// </summary>		
		[Category("Appearance")]
		[Description("Gets or sets whether control should use gradient background")]
		[DefaultValue(false)]
		public bool ShowGradient
		{
			get {return showGradient;}
			set 
			{
				if(showGradient!=value)
				{
					showGradient=value;
					Invalidate();					
				}
				
			}
		}
			
		/// <summary>
		/// Gets or sets the color of the pointer
		/// </summary>
		[DefaultValue(typeof(Color), "Red")]
		[Description("Color of the  pointer")]
		[Category("Appearance")]
		public Color PointerColor
		{
			get { return pointerColor; }
			set 
			{
				if(pointerColor!=value)
				{
				pointerColor=value;
				Invalidate();
				}
			}
		}
	}
}

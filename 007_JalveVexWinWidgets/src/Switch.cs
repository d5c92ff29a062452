using System.Drawing;
using System.ComponentModel;

namespace JalveVex.Win.Widgets 
{
	/// <summary>
	/// Represents a push switch with a led.
	/// </summary>
	[ToolboxBitmap(typeof(Switch))]
	public class Switch : ButtonBase
	{
		private Color activeLedColor=Color.LightGreen;
		private Color inactiveLedColor=Color.Green;
		private int depth=4;
		private FaceStyle faceStyle=FaceStyle.RaisedNotch;

		/// <summary>
		/// Initializes a new instance of the <see cref="Switch"/> class.
		/// </summary>
		public Switch() 
		{
			// Set here and matched by DefaultValue on the Behaviour override, so the designer does
			// not write this value into form code.
			Behaviour=ButtonBehaviour.CheckBox;
		}

		/// <summary>
		/// Pressed and released states swap the light and dark halves, and the Depth strip moves
		/// from top to bottom so the face looks pushed in.
		/// </summary>
		void DrawToggle(Graphics g)
		{
			Rectangle r=WorkRectangle;

			if(this.Pressed)
			{
				g.FillRectangle(Brushes.Silver,r.X,r.Y,r.Width,r.Height/2);
				g.FillRectangle(Brushes.Gainsboro,r.X,r.Y+r.Height/2,r.Width,r.Height/2-this.Depth);
				g.FillRectangle(Brushes.Gray,r.X,r.Y+r.Height-this.Depth,r.Width,this.Depth);

			}
			else
			{
				g.FillRectangle(Brushes.Gainsboro,r.X,r.Y,r.Width,this.Depth);
				g.FillRectangle(Brushes.DarkGray,r.X,r.Y+this.Depth,r.Width,r.Height/2-this.Depth);
				g.FillRectangle(Brushes.Silver,r.X,r.Y+r.Height/2,r.Width,r.Height/2);
			}

			Brush b;
			
			if(Pressed) b=new SolidBrush(this.activeLedColor);
			else b=new SolidBrush(this.inactiveLedColor);

			// The led is inset 3 px from the sides, is 4 px tall and sits just below the Depth
			// strip, and pressing lifts it by depth. With Depth 4 it is at r.Y+7 released and
			// r.Y+3 pressed.
			Rectangle ledRectangle=new Rectangle(r.X+3,r.Y+this.Depth+3,r.Width-7,4);
			
			if(this.Pressed) ledRectangle.Y-=depth;

			g.FillRectangle(b,ledRectangle);

			if(faceStyle!=FaceStyle.Smooth)
			{
				// Notch lines stop 4 px above the bottom, and depth px higher when pressed, to
				// stay clear of the bottom strip.
				int notchBoundary=r.Height-4;
				if(this.Pressed) notchBoundary-=this.depth;

				// These defaults draw a dark line above a light one for LoweredNotch, and
				// RaisedNotch swaps them to light above dark.
				Pen p=SystemPens.ControlLightLight;
				Pen pp=SystemPens.ControlDark;
				if(faceStyle==FaceStyle.RaisedNotch)
				{
					pp=SystemPens.ControlLightLight;
					p=SystemPens.ControlDark;				
				}

				// Drawing notch shaped lines
				for(int i=r.Y+r.Height/2+2;i<=notchBoundary;i+=3)
				{
					// Each notch is a pair of one-pixel lines, repeated every 3 px.
					g.DrawLine(pp,r.X+2,r.Y+i,r.X+r.Width-4,r.Y+i);
					g.DrawLine(p,r.X+2,r.Y+i+1,r.X+r.Width-4,r.Y+i+1);
				}


			}
			
		}

		/// <summary>
		/// This function is called before the control content draw operation
		/// </summary>		
		protected override void Draw(Graphics g,Rectangle r)
		{
			base.Draw(g,r);
			DrawToggle(g);
		}

		/// <summary>
		/// Gets or sets the default button behaviour mode. For Switch it is "CheckBox"
		/// </summary>				
		[DefaultValue(ButtonBehaviour.CheckBox)]
		public override ButtonBehaviour Behaviour
		{
			get { return base.Behaviour; }
			set { base.Behaviour = value; }
		}

		
		/// <summary>
		/// Gets or sets the color of the led when switch is pressed
		/// </summary>
		[Category("Appearance")]
		[Description("Active led color")]
		[DefaultValue(typeof(Color), "LightGreen")]
		public Color ActiveLedColor
		{
			get { return activeLedColor; }
			set { 
				if(activeLedColor!=value)
					{
					activeLedColor=value;
					this.Invalidate();
					}
				}
		}

        
		/// <summary>
		/// Gets or sets the color of the led when the switch is not pressed
		/// </summary>
		[Category("Appearance")]
		[Description("Inactive led color")]
		[DefaultValue(typeof(Color), "Green")]
		public Color InactiveLedColor
		{
			get { return inactiveLedColor; }
			set 
			{
				if(inactiveLedColor!=value)
				{
					inactiveLedColor=value;
					this.Invalidate();
				}
			}
		}

		
		/// <summary>
		/// Gets or sets the press depth
		/// </summary>
		[Category("Appearance")]
		[Description("Press depth")]
		[DefaultValue(4)]     
		public int Depth
		{
			get { return depth; }
			set 
			{
				if(depth!=value)
				{
					depth=value;
					this.Invalidate();
				}
			
			}
	     }
		
		
		/// <summary>
		/// Gets or sets the toggle face appearance
		/// </summary>
		[Category("Appearance")]
		[Description("Control face appearrance")]
		[DefaultValue(FaceStyle.RaisedNotch)]
		public FaceStyle FaceStyle
		{
			get { return faceStyle; }
			set { 
				if(faceStyle!=value)
				{
					this.faceStyle = value;
					this.Invalidate();
				}
			}
		}


		/// <summary>
		/// Talks to the control how big it want to be by default
		/// </summary>
		protected override System.Drawing.Size DefaultSize
		{
			get
			{
				return new Size(32, 48);
			}
		}
	}
}

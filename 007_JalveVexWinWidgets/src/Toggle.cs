using System.Drawing;
using System.ComponentModel;

namespace JalveVex.Win.Widgets
{
    /// <summary>
    /// Toggle switch like CD player power switch
    /// </summary>
    [ToolboxBitmap(typeof(Toggle))]
    public class Toggle : ButtonBase
    {
        private Color activeLedColor = Color.LightGreen;
        private Color inactiveLedColor = Color.Green;
        private FaceStyle faceStyle = FaceStyle.RaisedNotch;

        /// <summary>
        /// Initializes a new instance of the <see cref="Toggle"/> class.
        /// </summary>
        public Toggle() 
        {            
            // Set here and matched by DefaultValue on the Behaviour override, so the designer does
            // not write this value into form code.
            Behaviour = ButtonBehaviour.CheckBox;
        }

        /// <summary>
        /// The face covers only one half of the work area: the upper half when pressed and the
        /// lower half when released.
        /// </summary>
        private void DrawToggle(Graphics g)
        {
            Rectangle r = WorkRectangle;            
            
            Rectangle r1 = r;           
            r1.Height /= 2;

            if (!Pressed) r1.Y += r1.Height;
            
            // Shrinking by one pixel puts a2 on the last row and column inside the half, so the
            // bevel lines stay within it. Example: a width of 32 gives a2.X = r1.X+31.
            r1.Width -= 1;
            r1.Height -= 1;
                        

			Point a1=r1.Location;
			Point a2=r1.Location+r1.Size;                        

            Pen lightPen = SystemPens.ControlLightLight;
			Pen blackPen = SystemPens.ControlDark;
			
			Rectangle gradientRectangle=r1;			
            // LinearGradientBrush throws when its rectangle has zero width or height, so the work
            // area must be at least 4 px tall and 2 px wide.
            Brush faceBrush = new System.Drawing.Drawing2D.LinearGradientBrush(gradientRectangle, Color.White, Color.Gray, System.Drawing.Drawing2D.LinearGradientMode.Horizontal);

			g.FillRectangle(faceBrush, r1);  
			faceBrush.Dispose();
			
			// Light top and left edges with dark bottom and right edges make the face look raised.
			g.DrawLine(lightPen, a1.X, a1.Y, a1.X, a2.Y);
            g.DrawLine(lightPen, a1.X, a1.Y, a2.X, a1.Y);
			g.DrawLine(blackPen, a1.X, a2.Y, a2.X, a2.Y);
            g.DrawLine(blackPen, a2.X, a1.Y, a2.X, a2.Y);
            if(FaceStyle!=FaceStyle.Smooth)
            {
                int j;
                // Notches start 8 px down, below the led, and repeat every 3 px until 4 px from
                // the bottom of the face. Example: a face 23 px tall gets notches at 8, 11, 14 and
                // 17.
                for(j=8; j <= r1.Height - 4; j+=3)
                {                  
                    // LoweredNotch puts the dark line above the light one, and RaisedNotch
                    // reverses the order.
                    if (this.FaceStyle == FaceStyle.LoweredNotch)
                    {
                        g.DrawLine(blackPen, r1.X + 2, r1.Y + j, r1.X + r1.Width - 4, r1.Y + j);
                        g.DrawLine(lightPen, r1.X + 2, r1.Y + j + 1, r1.X + r1.Width - 4, r1.Y + j + 1);                       
                    }
                    else
                    {
                        g.DrawLine(lightPen, r1.X + 2, r1.Y + j, r1.X + r1.Width - 4, r1.Y + j);
                        g.DrawLine(blackPen, r1.X + 2, r1.Y + j + 1, r1.X + r1.Width - 4, r1.Y + j + 1);                        
                    }

                }

            }

            Brush ledBrush;
            if (Pressed) ledBrush = new SolidBrush(this.activeLedColor);
            else ledBrush = new SolidBrush(this.inactiveLedColor);

            // The led is placed relative to r1, so it moves with the face between halves.
            Rectangle ledRectangle = new Rectangle(r1.X + 3, r1.Y + 2, r1.Width - 7, 4);
            g.FillRectangle(ledBrush, ledRectangle);
            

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
        /// Gets or sets button behavior mode, which affects button response to mouse clicks.
        /// </summary>
        [DefaultValue(ButtonBehaviour.CheckBox)]
        public override ButtonBehaviour Behaviour
        {
            get
            {
                return base.Behaviour;
            }
            set
            {
                base.Behaviour = value;
            }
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
                    activeLedColor= value;
                   Invalidate();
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
            set { 
                if(inactiveLedColor!=value)
                {
                    inactiveLedColor=value;
                    Invalidate();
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
            set 
            { 
                if(faceStyle!=value)
                {
                    this.faceStyle = value;
                    Invalidate();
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

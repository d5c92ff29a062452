/*
 * Paints shaped push buttons by hand. MultimediaButtonBase owns the caption layout: DrawCaption
 * places an optional ImageList image and an optional LED shape, coloured by the inherited Pressed
 * state, ahead of the centred text. MultimediaButton paints the face from a ShapeKinds value
 * through GraphicsUtils and ShapeGenerator, choosing resting, highlighted or pressed rendering. It
 * then calls DrawCaption and DrawSelect on top. Every property setter compares first and, only on
 * a change, invalidates and, where one exists, raises its matching Changed event.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets
{
	/// <summary>
	/// Abstract base for multimedia-styled buttons.
	/// </summary>
	public abstract class MultimediaButtonBase : ButtonBase
	{
		/// <summary>
		/// ImageIndex defaults to 0 and is range-checked at paint time, not when it is set.
		/// </summary>
		ImageList	imageList;
		int		imageIndex	= 0;
		/// <summary>
		/// None means no LED is drawn.
		/// </summary>
		ShapeKinds ledShape = ShapeKinds.None;
		Color	activeLedColor = Color.LightGreen;
		Color	inactiveLedColor = Color.Green;


		
		public MultimediaButtonBase() : base()
		{
		}

		#region Event Handling

		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the ImageList property changed")]
		public event EventHandler ImageListChanged;


		/// <summary>
		/// Raises the event only when a handler is attached; the other On...Changed methods follow
		/// the same pattern.
		/// </summary>
		protected virtual void OnImageListChanged(EventArgs e)
		{
			if (ImageListChanged != null)
				ImageListChanged(this, e);
		}
		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the ImageIndex property changed")]
		public event EventHandler ImageIndexChanged;

		protected virtual void OnImageIndexChanged(EventArgs e)
		{
			if (ImageIndexChanged != null)
				ImageIndexChanged(this, e);
		}
		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the Shape property changed")]
		public event EventHandler LedShapeChanged;

		protected virtual void OnLedShapeChanged(EventArgs e)
		{
			if (LedShapeChanged != null)
				LedShapeChanged(this, e);
		}


		#endregion

		
	
		#region Override

		protected void DrawCaption (Graphics g, Rectangle captionRect)
		{
			
			// Measuring with the same centred format and the caption size gives the width the text
			// will take when laid out in captionRect.
			StringFormat sf = new StringFormat();
			sf.Alignment = StringAlignment.Center;
			sf.LineAlignment = StringAlignment.Center;
			
			SizeF textSize = g.MeasureString(this.Text, this.Font, new SizeF(captionRect.Size), sf);

			// offset accumulates how far the text is pushed right to make room for the image and
			// the LED.
			int offset = 0;

			if (this.imageList != null)
			{
				// An index outside the list, -1 (none) too, skips the image and leaves the offset
				// unchanged.
				if (this.imageIndex >= 0 && this.imageIndex < imageList.Images.Count)
				{
					// The image is centred on the left edge of the centred text. Shifting the text
					// by half the image width plus 2 then leaves a 2-pixel gap.
					int imageX = captionRect.X+captionRect.Width/2-imageList.ImageSize.Width/2-(int)textSize.Width/2;
					int imageY = captionRect.Y + captionRect.Height/2-imageList.ImageSize.Height/2;
					imageList.Draw (g, imageX, imageY, this.imageIndex);
					offset += imageList.ImageSize.Width/2+2;
				}
			}
			// The LED appears for any shape other than None, with or without an image.
			if (this.ledShape != ShapeKinds.None)
			{
				// The LED uses the same left-edge anchor and is moved right by any image offset,
				// so it follows the image. For example, a 36-pixel caption at X 0 with 20-pixel
				// text and no image puts the 9x9 LED at X 4, and the text then shifts 6 pixels
				// right.
				Size ledSize = new Size(9, 9);
				int ledX = captionRect.X + captionRect.Width/2 - ledSize.Width/2 - (int)textSize.Width/2;
				int ledY = captionRect.Y + captionRect.Height/2 - ledSize.Height/2;
				
				Rectangle ledRectangle = new Rectangle(new Point(ledX+offset, ledY), ledSize);

				GraphicsPath	p = ShapeGenerator.GenerateShape(this.ledShape, ledRectangle);
				Brush br;
				// The LED shows activeLedColor only while the button is pressed.
				if (this.Pressed)
					br = new SolidBrush (this.activeLedColor);
				else
					br = new SolidBrush(inactiveLedColor);
				g.FillPath (br, p);

				offset += ledSize.Width/2 + 2;
			}
			// captionRect is a copy, so shifting X moves only the text drawn here. The width is
			// unchanged, so the text's centre moves right by offset.
			captionRect.X += offset;
			g.DrawString (this.Text, this.Font, new SolidBrush(this.ForeColor), captionRect, sf);
	
		}

		#endregion 
	
		#region Layout Properties

		[DefaultValue(null), Description("ImageList shape style"), Category("Appearance")]
		public ImageList ImageList
		{
			get
			{
				return imageList;
			}
			set
			{
				// ImageList is compared by reference, so assigning the same list again neither
				// repaints nor raises ImageListChanged.
				if (imageList != value)
				{
					imageList = value;
					this.Invalidate();
					this.OnImageListChanged(new EventArgs());
				}
			}
		}
		[DefaultValue(0), Description("ImageIndex"), Category("Appearance"), TypeConverterAttribute( typeof(System.Windows.Forms.ImageIndexConverter) )]
		public int ImageIndex
		{
			get
			{
				return imageIndex;
			}

			set
			{
				if (imageIndex != value)
				{
					imageIndex = value;
					this.Invalidate();
					this.OnImageIndexChanged(new EventArgs());
				}
			}
		}
		[DefaultValue(ShapeKinds.None), Description("Led shape"), Category("Appearance")]
		public ShapeKinds LedShape
		{
			get
			{
				return ledShape;
			}

			set
			{
				if (ledShape != value)
				{
					ledShape = value;
					this.Invalidate();
					this.OnLedShapeChanged(new EventArgs());
				}
			}
		}


		[DefaultValue(typeof(Color), "LightGreen"), Description("Active led color"), Category("Appearance")]
		public Color ActiveLedColor
		{
			get
			{
				return this.activeLedColor;
			}

			set
			{
				if(value != this.activeLedColor)
				{
					this.activeLedColor = value;
					this.Invalidate();
				}
			}
		}

		[DefaultValue(typeof(Color), "Green"), Description("Inactive led color"), Category("Appearance")]
		public Color InactiveLedColor
		{
			get
			{
				return this.inactiveLedColor;
			}

			set
			{
				if(value != this.inactiveLedColor)
				{
					this.inactiveLedColor = value;
					this.Invalidate();
				}

			}
		}

		#endregion
	}

	
	/// <summary>
	/// Stylized button
	/// </summary>
	[ToolboxBitmap(typeof(global::JalveVex.Win.Widgets.MultimediaButton))]
	public class MultimediaButton : MultimediaButtonBase
	{
		FlatStyle3D flatStyle = FlatStyle3D.Normal;
		ShapeKinds	shape = ShapeKinds.Ellipse;
		/// <summary>
		/// How many pixels the face shifts right and down while pressed.
		/// </summary>
		int 		pushDepth = 2;
		Color		faceColor = Color.White;
		Color		highlightColor = Color.Lavender;
			
		/// <summary>
		/// Initializes a new instance of the MultimediaButton class.
		/// </summary>
		public MultimediaButton() :base()
		{
			// Selectable lets the control receive focus.
			this.SetStyle(ControlStyles.Selectable, true);
		}


		#region Event Handling


		/// <summary>
		/// Colours and the background image feed the painting, so any change to them triggers a
		/// repaint.
		/// </summary>
		protected override void OnForeColorChanged(EventArgs e)
		{
			this.Invalidate();
			base.OnForeColorChanged (e);
		}

		protected override void OnBackColorChanged(EventArgs e)
		{
			this.Invalidate();
			base.OnBackColorChanged (e);
		}

		protected override void OnBackgroundImageChanged(EventArgs e)
		{
			this.Invalidate();
			base.OnBackgroundImageChanged (e);
		}

		//------------------------------------------------
		
		[Category("Property Changed"), Description("Occurs when the FlatStyle property changed")]
		public event EventHandler FlatStyleChanged;

		protected virtual void OnFlatStyleChanged(EventArgs e)
		{
			if (FlatStyleChanged != null)
				FlatStyleChanged(this, e);
		}

		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the Shape property changed")]
		public event EventHandler ShapeChanged;

		protected virtual void OnShapeChanged(EventArgs e)
		{
			if (ShapeChanged != null)
				ShapeChanged(this, e);
		}

		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the PushDepth property changed")]
		public event EventHandler PushDepthChanged;

		protected virtual void OnPushDepthChanged(EventArgs e)
		{
			if (PushDepthChanged != null)
				PushDepthChanged(this, e);
		}

		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the FaceColor property changed")]
		public event EventHandler FaceColorChanged;

		protected virtual void OnFaceColorChanged(EventArgs e)
		{
			if (FaceColorChanged != null)
				FaceColorChanged(this, e);
		}
		//------------------------------------------------
		[Category("Property Changed"), Description("Occurs when the HighlightColor property changed")]
		public event EventHandler HighlightColorChanged;

		protected virtual void OnHighlightColorChanged(EventArgs e)
		{
			if (HighlightColorChanged != null)
				HighlightColorChanged(this, e);
		}

		#endregion


		#region Private methods

		void DrawFace(Graphics g, Point center)
		{
			// делаем область для рисоани€ кнопки 
			Rectangle faceRectangle;
			faceRectangle = this.WorkRectangle;
			faceRectangle.Width -= 1;
			faceRectangle.Height -= 1;

			// The container isolates the anti-aliasing and the pressed-state clip. EndContainer
			// restores the earlier state, so the caption and selection drawn afterwards are not
			// clipped to the face shape.
			GraphicsContainer c = g.BeginContainer();

			
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			Rectangle innerRectangle = faceRectangle;
			// The inner rectangle, 4 pixels in from each side, is filled flat over the 3D fill,
			// leaving a 4-pixel border of it visible.
			innerRectangle.Inflate(-4, -4);

			Color faceColorToUse;
			// Highlighted swaps the face colour for highlightColor in every branch below, the
			// pressed one included.
			if (this.Highlighted)
				faceColorToUse = this.highlightColor;
			else
				faceColorToUse = this.faceColor;

			// Flat styles other than Normal draw no face at rest; the face appears only while
			// pressed or Highlighted. The caption is drawn in every case.
			if ((this.FlatStyle == FlatStyle3D.Normal) || this.Pressed || this.Highlighted)
			{
				if (!Pressed)
				{
					GraphicsUtils.FillShape3D(g, faceRectangle, this.shape,
						faceColorToUse, false);
					GraphicsUtils.FillShape(g, innerRectangle, this.shape, faceColorToUse);
				}
				else
				{
					// When pressed, a dim grey shape fills the original outline. The face is then
					// redrawn shifted by pushDepth and clipped to that outline, so the uncovered
					// strip at the top and left shows grey.
					GraphicsUtils.FillShape(g, faceRectangle, this.shape, Color.DimGray);

					GraphicsPath region = ShapeGenerator.GenerateShape(this.Shape, faceRectangle);
					g.SetClip(region);
					faceRectangle.X += this.pushDepth;
					faceRectangle.Y += this.pushDepth;
					innerRectangle.X += this.pushDepth;
					innerRectangle.Y += this.pushDepth;
					GraphicsUtils.FillShape3D(g, faceRectangle, this.shape,
						faceColorToUse, false);
					GraphicsUtils.FillShape(g, innerRectangle, this.shape, faceColorToUse);
				}											  
			}
			g.EndContainer(c);
			// faceRectangle still carries the pressed shift here, so the caption moves with the
			// face.
			this.DrawCaption(g, faceRectangle);
			DrawSelect(g);
		}
		#endregion

		#region Overridables

		protected override void Draw(Graphics g, Rectangle r)
		{
			// base.Draw runs first so the face lands on top of whatever the base paints.
			base.Draw (g, r);

			// центр по вертикали и горизонтали
			Point center = this.Center;

			// сначала отображаем кнопку в состо€нии нажата / отжата
			DrawFace(g, center);

		}

		private Point Center
		{
			get
			{
				Rectangle r = this.DisplayRectangle;
				return new Point ((r.Left+r.Right)/2, (r.Top+r.Bottom)/2);
			}
		}

		#endregion

		#region Layout Properties

	
		protected override Size DefaultSize
		{
			get
			{
				return new Size(36, 24);
			}
		}

		[DefaultValue(FlatStyle3D.Normal), Description("Width of button's border in pressed state"), Category("Appearance")]
		public FlatStyle3D FlatStyle
		{
			get
			{
				return flatStyle;
			}

			set
			{
				if (flatStyle != value)
				{
					flatStyle = value;
					this.Invalidate();
					OnFlatStyleChanged(new EventArgs());
				}
			}
		}
		/// <summary>
		/// Shape drives both the face fill and, when pressed, the clip outline.
		/// </summary>
		[DefaultValue(ShapeKinds.Ellipse), Description("Button shape"), Category("Appearance")]
		public ShapeKinds Shape
		{
			get
			{
				return shape;
			}

			set
			{
				if (shape != value)
				{
					shape = value;
					this.Invalidate();
					OnShapeChanged(new EventArgs());
				}
			}
		}

		[DefaultValue(2), Description("Width of button's border in pressed state"), Category("Appearance")]
		public int PushDepth
		{
			get
			{
				return pushDepth;
			}

			set
			{
				if (pushDepth != value)
				{
					pushDepth = value;
					this.Invalidate();
					OnPushDepthChanged(new EventArgs());
				}
			}
		}


		[DefaultValue(typeof(Color), "White"), Description("Face button color"), Category("Appearance")]
		public Color FaceColor
		{
			get
			{
				return this.faceColor;
			}

			set
			{
				if (faceColor != value)
				{
					faceColor = value;
					this.Invalidate();
					OnFaceColorChanged(new EventArgs());
				}
			}
		}
		[DefaultValue(typeof(Color), "Lavender"), Description("Highlight button color"), Category("Appearance")]
		public Color HighlightColor
		{
			get
			{
				return this.highlightColor;
			}

			set
			{
				if (highlightColor != value)
				{
					highlightColor = value;
					this.Invalidate();
					OnHighlightColorChanged(new EventArgs());
				}
			}
		}

		#endregion


	}
}

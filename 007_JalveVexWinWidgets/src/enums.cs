namespace JalveVex.Win.Widgets
{
    using System;
    using System.ComponentModel;

    public enum BevelStyle
    {        
        None,
        Flat,
        Single,
        Double,
        Raised,
        Lowered,
        DoubleRaised,
        DoubleLowered, 
        FrameRaised, 
        FrameLowered,
        Flat3D,
        Depressed,
        Raised2,
        WellFrame,
        Reversed
    }

    /// <summary>
    /// Switch and Toggle set CheckBox in their constructors and declare it as their designer
    /// default.
    /// </summary>
    public enum ButtonBehaviour
    {
        /// <summary>
        /// Simple push button
        /// </summary>
        Normal,
        CheckBox,
        RadioButton
    }

    /// <summary>
    /// Determines the face style of the control
    /// </summary>
    public enum FaceStyle
    {
        /// <summary>
        /// Smooth face. No notches
        /// </summary>
        Smooth,
        /// <summary>
        /// Notches on the face are raised in the middle
        /// </summary>
        RaisedNotch,
        /// <summary>
        /// Notches on the face are lowered in the middle
        /// </summary>
        LoweredNotch
    }

    public enum FlatStyle3D
    {
        Normal,
        Flat
    }

    public enum ImageMode
    {
        Stretch,
        Center
    }

    public enum LightStyle
    {
        Square,
        Round
    }

    public enum OdometerStyle
    {
        Mechanic,
        Modern
    }

    /// <summary>
    /// This shares its name with System.Windows.Forms.Orientation, so files importing both
    /// namespaces must qualify it.
    /// </summary>
    public enum Orientation
    {
        Vertical,
        Horizontal
    }
    
    public enum ScaleColorMode
    {
        SingleColor,
        Sections
    }
    
    /// <summary>
    /// This attaches ShapeEditor as the property grid editor for every property of this type.
    /// </summary>
    [Editor(typeof(ShapeEditor), typeof(System.Drawing.Design.UITypeEditor))]
    public enum ShapeKinds
    {
        /// <summary>
        /// Members take their numeric values from declaration order, so inserting or reordering
        /// members shifts the value of every later one, including None.
        /// </summary>
        Rectangle,
        RoundedRectangle,
        Ellipse,
        Diamond,
        UpArrow,
        DownArrow,
        LeftArrow,
        RightArrow,
        UpRectArrow,
        DownRectArrow,
        LeftRectArrow,
        RightRectArrow,
        UpTriangle,
        DownTriangle,
        LeftTriangle,
        RightTriangle,
        Octagon,
        Parallelogram,
        None,
        ArrowWide,
        RectBevel60,
        Round3,
        Round4,
        Triangle270
    }
    
    public enum SliderElementsPosition
    {
        None,
        TopLeft,
        BottomRight,
        Both,
        Internal
    }
            
    public enum SliderStyle
    {
        Led,
        Value,
        Image
    }

    /// <summary>
    /// Scrolling without any arrows
    /// </summary>
    public enum TextScrollStyle
    {
        /// <summary>
        /// Scroll from right to the left
        /// </summary>
        RightToLeft, 
        /// <summary>
        /// Scroll from left to right
        /// </summary>
        LeftToRight, 
        /// <summary>
        /// Scroll in reverse mode: right-to-left if 
        /// text is biger that width of the control, left-to-right otherwise
        /// </summary>
        Reverse,
        /// <summary>
        /// Matrix has no scroll case for this style, so the text stays still at the left.
        /// </summary>
        UseCapAndBase
    }
}

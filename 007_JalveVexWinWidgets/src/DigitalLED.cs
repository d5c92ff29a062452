using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Look of the seven-segment digits of a DigitalLED. Sizes are in pixels.
    /// </summary>
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class DigitSettings {
        #region Properties
        Color activeColor = Color.Lime;
        [DefaultValue(typeof(Color), "Lime"), Description("Color of lit segments")]
        public Color ActiveColor {
            get { return activeColor; }
            set { activeColor = value; OnChanged(); }
        }
        Color inactiveColor = Color.DarkGreen;
        [DefaultValue(typeof(Color), "DarkGreen"), Description("Color of unlit segments")]
        public Color InactiveColor {
            get { return inactiveColor; }
            set { inactiveColor = value; OnChanged(); }
        }
        bool antiAlias = false;
        [DefaultValue(false), Description("Smooth the segment edges")]
        public bool AntiAlias {
            get { return antiAlias; }
            set { antiAlias = value; OnChanged(); }
        }
        int digitHeight = 24;
        [DefaultValue(24), Description("Height of a digit")]
        public int DigitHeight {
            get { return digitHeight; }
            set { digitHeight = value; OnChanged(); }
        }
        int digitWidth = 14;
        [DefaultValue(14), Description("Width of a digit")]
        public int DigitWidth {
            get { return digitWidth; }
            set { digitWidth = value; OnChanged(); }
        }
        int digitSpace = 2;
        [DefaultValue(2), Description("Gap between digits; the decimal point sits in it")]
        public int DigitSpace {
            get { return digitSpace; }
            set { digitSpace = value; OnChanged(); }
        }
        int segmentSpace = 1;
        [DefaultValue(1), Description("Gap between the ends of neighbouring segments")]
        public int SegmentSpace {
            get { return segmentSpace; }
            set { segmentSpace = value; OnChanged(); }
        }
        int segmentThickness = 3;
        [DefaultValue(3), Description("Thickness of a segment")]
        public int SegmentThickness {
            get { return segmentThickness; }
            set { segmentThickness = value; OnChanged(); }
        }
        #endregion

        /// <summary>
        /// Raised when a property changes, so the owner repaints.
        /// </summary>
        public event EventHandler Changed;
        void OnChanged() {
            if (Changed != null)
                Changed(this, EventArgs.Empty);
        }
    }

    /// <summary>
    /// Seven-segment display of its Text. Digits, '-' and ' ' take one digit cell each (any other
    /// character shows as a blank cell); '.' lights the decimal point after the cell before it.
    /// The cells start at the left, or end at the right when RightToLeft is Yes, and are centred
    /// vertically.
    /// </summary>
    [ToolboxBitmap(typeof(DigitalLED)), DefaultProperty("Text")]
    public class DigitalLED : InstrumentationControl {
        /// <summary>
        /// Segment bits: 1 top, 2 upper right, 4 lower right, 8 bottom, 16 lower left, 32 upper
        /// left, 64 middle.
        /// </summary>
        static readonly int[] digitSegments = { 0x3F, 0x06, 0x5B, 0x4F, 0x66, 0x6D, 0x7D, 0x07, 0x7F, 0x6F };
        const int minusSegments = 0x40;

        DigitSettings digits = new DigitSettings();

        public DigitalLED() {
            digits.Changed += new EventHandler(digits_Changed);
        }

        [Category("Appearance"), Description("Look of the digits"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public DigitSettings Digits {
            get { return digits; }
        }

        void digits_Changed(object sender, EventArgs e) {
            Invalidate();
        }

        protected override void OnTextChanged(EventArgs e) {
            Invalidate();
            base.OnTextChanged(e);
        }

        protected override void OnRightToLeftChanged(EventArgs e) {
            Invalidate();
            base.OnRightToLeftChanged(e);
        }

        protected override Size DefaultSize {
            get { return new Size(128, 40); }
        }

        /// <summary>
        /// Segment bits of each cell; bit 128 is the decimal point after it.
        /// </summary>
        List<int> Cells() {
            List<int> cells = new List<int>();
            foreach (char c in Text) {
                if (c == '.') {
                    if (cells.Count == 0 || (cells[cells.Count - 1] & 0x80) != 0)
                        cells.Add(0);
                    cells[cells.Count - 1] |= 0x80;
                }
                else if (c >= '0' && c <= '9')
                    cells.Add(digitSegments[c - '0']);
                else if (c == '-')
                    cells.Add(minusSegments);
                else
                    cells.Add(0);
            }
            return cells;
        }

        static PointF[] HorizontalSegment(float left, float right, float y, float h) {
            return new PointF[] {
                new PointF(left, y), new PointF(left + h, y - h), new PointF(right - h, y - h),
                new PointF(right, y), new PointF(right - h, y + h), new PointF(left + h, y + h) };
        }
        static PointF[] VerticalSegment(float x, float top, float bottom, float h) {
            return new PointF[] {
                new PointF(x, top), new PointF(x + h, top + h), new PointF(x + h, bottom - h),
                new PointF(x, bottom), new PointF(x - h, bottom - h), new PointF(x - h, top + h) };
        }

        void DrawCell(Graphics g, float x, float y, int segments, Brush on, Brush off) {
            float w = digits.DigitWidth, hgt = digits.DigitHeight;
            float h = digits.SegmentThickness / 2f, s = digits.SegmentSpace;
            float left = x + h, right = x + w - h, mid = y + hgt / 2;
            PointF[][] shapes = {
                HorizontalSegment(left + s, right - s, y + h, h),
                VerticalSegment(right, y + h + s, mid - s, h),
                VerticalSegment(right, mid + s, y + hgt - h - s, h),
                HorizontalSegment(left + s, right - s, y + hgt - h, h),
                VerticalSegment(left, mid + s, y + hgt - h - s, h),
                VerticalSegment(left, y + h + s, mid - s, h),
                HorizontalSegment(left + s, right - s, mid, h) };
            for (int i = 0; i < shapes.Length; i++)
                g.FillPolygon((segments & (1 << i)) != 0 ? on : off, shapes[i]);
            // The decimal point is centred in the gap after the cell, on the baseline.
            if ((segments & 0x80) != 0)
                g.FillRectangle(on, x + w + digits.DigitSpace / 2f - h, y + hgt - 2 * h, 2 * h, 2 * h);
        }

        protected override void Draw(Graphics g, Rectangle r) {
            base.Draw(g, r);
            Rectangle wr = WorkRectangle;
            List<int> cells = Cells();
            if (cells.Count == 0)
                return;
            int step = digits.DigitWidth + digits.DigitSpace;
            int total = cells.Count * step - digits.DigitSpace;
            int x = RightToLeft == RightToLeft.Yes ? wr.Right - total : wr.X;
            int y = wr.Y + (wr.Height - digits.DigitHeight) / 2;

            GraphicsContainer c = g.BeginContainer();
            g.IntersectClip(wr);
            if (digits.AntiAlias)
                g.SmoothingMode = SmoothingMode.AntiAlias;
            using (Brush on = new SolidBrush(digits.ActiveColor))
            using (Brush off = new SolidBrush(digits.InactiveColor)) {
                foreach (int segments in cells) {
                    DrawCell(g, x, y, segments, on, off);
                    x += step;
                }
            }
            g.EndContainer(c);
        }
    }
}

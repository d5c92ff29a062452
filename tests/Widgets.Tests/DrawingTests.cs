using System.Drawing;
using System.Windows.Forms;
using Xunit;

namespace JalveVex.Win.Widgets.Tests {
    /// <summary>
    /// The widgets paint what their properties say: each test paints a control into a bitmap
    /// and reads the pixels where its parts fall.
    /// </summary>
    public class DrawingTests {
        static Bitmap Render(Control c) {
            Bitmap bmp = new Bitmap(c.Width, c.Height);
            c.DrawToBitmap(bmp, new Rectangle(0, 0, c.Width, c.Height));
            return bmp;
        }

        /// <summary>
        /// A 20x40 digit with 4-px segments, alone in a 40x60 control without bevel, sits at x 0,
        /// y 10: the middle segment crosses (10, 30), the upper right one (18, 20).
        /// </summary>
        static Bitmap RenderLed(string text) {
            using (DigitalLED led = new DigitalLED()) {
                led.Size = new Size(40, 60);
                led.Bevel.Style = BevelStyle.None;
                led.BackColor = Color.Black;
                led.Digits.ActiveColor = Color.Red;
                led.Digits.InactiveColor = Color.Blue;
                led.Digits.DigitWidth = 20;
                led.Digits.DigitHeight = 40;
                led.Digits.SegmentThickness = 4;
                led.Text = text;
                return Render(led);
            }
        }

        [Fact]
        public void DigitalLEDLightsTheSegmentsOfItsText() {
            using (Bitmap eight = RenderLed("8"))
            using (Bitmap one = RenderLed("1"))
            using (Bitmap minus = RenderLed("-")) {
                Assert.Equal(Color.Red.ToArgb(), eight.GetPixel(10, 30).ToArgb());
                Assert.Equal(Color.Red.ToArgb(), eight.GetPixel(18, 20).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), one.GetPixel(10, 30).ToArgb());
                Assert.Equal(Color.Red.ToArgb(), one.GetPixel(18, 20).ToArgb());
                Assert.Equal(Color.Red.ToArgb(), minus.GetPixel(10, 30).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), minus.GetPixel(18, 20).ToArgb());
            }
        }

        /// <summary>
        /// A 60x40 rectangular button without bevel or text: the face fills the inside in
        /// FaceColor and the 9x9 LED sits at the centre, shifted by PushDepth (2) when pressed,
        /// so (30, 20) is on it either way. Pressed, the DimGray under the shifted face shows at
        /// the top left corner.
        /// </summary>
        static Bitmap RenderButton(bool isChecked, int imageIndex = 0) {
            using (ImageList images = new ImageList())
            using (MultimediaButton b = new MultimediaButton()) {
                if (imageIndex < 0) {
                    images.Images.Add(new Bitmap(16, 16));
                    b.ImageList = images;
                    b.ImageIndex = imageIndex;
                }
                b.Size = new Size(60, 40);
                b.Bevel.Style = BevelStyle.None;
                b.Shape = ShapeKinds.Rectangle;
                b.LedShape = ShapeKinds.Rectangle;
                b.FaceColor = Color.Blue;
                b.ActiveLedColor = Color.Red;
                b.InactiveLedColor = Color.Lime;
                b.Checked = isChecked;
                return Render(b);
            }
        }

        [Fact]
        public void MultimediaButtonDrawsItsFaceAndLedAsPressedSays() {
            using (Bitmap up = RenderButton(false))
            using (Bitmap down = RenderButton(true))
            using (Bitmap none = RenderButton(false, -1)) {
                Assert.Equal(Color.Blue.ToArgb(), up.GetPixel(10, 10).ToArgb());
                Assert.Equal(Color.Lime.ToArgb(), up.GetPixel(30, 20).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), down.GetPixel(10, 10).ToArgb());
                Assert.Equal(Color.Red.ToArgb(), down.GetPixel(30, 20).ToArgb());
                Assert.Equal(Color.DimGray.ToArgb(), down.GetPixel(0, 0).ToArgb());
                Assert.NotEqual(Color.DimGray.ToArgb(), up.GetPixel(0, 0).ToArgb());
                // ImageIndex -1 ("none") with an ImageList draws no image.
                Assert.Equal(Color.Lime.ToArgb(), none.GetPixel(30, 20).ToArgb());
            }
        }
    }
}

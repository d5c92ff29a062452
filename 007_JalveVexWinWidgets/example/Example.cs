using System;
using System.Drawing;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets.Example {
    /// <summary>
    /// One of each widget, set up as the suite's forms set them.
    /// </summary>
    class ExampleForm : Form {
        ExampleForm() {
            Text = "JalveVex.Win.Widgets";
            ClientSize = new Size(900, 560);
            FlowLayoutPanel panel = new FlowLayoutPanel();
            panel.Dock = DockStyle.Fill;
            Controls.Add(panel);

            DigitalLED led = new DigitalLED();
            led.Size = new Size(261, 75);
            led.BackColor = Color.Black;
            led.Bevel.Style = BevelStyle.WellFrame;
            led.Bevel.InnerBorder = true;
            led.Bevel.OutterBorder = true;
            led.Digits.ActiveColor = Color.GreenYellow;
            led.Digits.InactiveColor = Color.FromArgb(24, 24, 24);
            led.Digits.AntiAlias = true;
            led.Digits.DigitHeight = 48;
            led.Digits.DigitWidth = 26;
            led.Digits.DigitSpace = 5;
            led.Digits.SegmentThickness = 6;
            led.RightToLeft = RightToLeft.Yes;
            led.Text = "-7899.12";

            MultimediaButton button = new MultimediaButton();
            button.Size = new Size(127, 51);
            button.Shape = ShapeKinds.ArrowWide;
            button.LedShape = ShapeKinds.Triangle270;
            button.FaceColor = Color.LightSteelBlue;
            button.Text = "Save to File";

            Light light = new Light();
            light.Size = new Size(48, 42);
            light.Bevel.Style = BevelStyle.Raised;
            light.BackColor = Color.Red;
            light.ForeColor = Color.Yellow;
            light.Increment = 100;
            light.Value = 100;
            light.Text = "1";

            ProgressBar progress = new ProgressBar();
            progress.Size = new Size(300, 18);
            progress.Bevel.Style = BevelStyle.Flat;
            progress.Smooth = true;
            progress.EndColor = Color.LightSkyBlue;
            progress.Value = 60;
            progress.Text = "Data are saving to file";

            Oscilloscope scope = new Oscilloscope();
            scope.Size = new Size(300, 120);
            scope.BackColor = Color.Black;
            scope.ForeColor = Color.MistyRose;
            scope.EnableSecondRay = true;
            scope.GridStepX = 40;
            scope.GridStepY = 30;
            scope.Maximum = 200;

            Thermometer thermometer = new Thermometer();
            thermometer.Minimum = -20;
            thermometer.NumberScale = 2;
            thermometer.NumberFrequency = 10;
            thermometer.SmallTickFrequency = 1;
            thermometer.ScaledValue = 28;
            thermometer.Text = "Temperature, C";

            Matrix matrix = new Matrix();
            matrix.Size = new Size(200, 60);
            matrix.Text = "Fast Mode";
            matrix.ScrollText = true;

            Knob knob = new Knob();
            knob.Value = 40;
            CircularGauge gauge = new CircularGauge();
            gauge.Value = 75;
            Meter meter = new Meter();
            meter.Value = 30;
            SlidingGauge sliding = new SlidingGauge();
            sliding.Value = 47;
            LevelBar bar = new LevelBar();
            bar.Value = 70;
            LevelSlider slider = new LevelSlider();
            slider.Value = 30;
            AdvancedThermometer advanced = new AdvancedThermometer();
            advanced.Value = 65;
            Switch sw = new Switch();
            sw.Checked = true;

            panel.Controls.AddRange(new Control[] { led, button, light, progress, scope, thermometer,
                matrix, new AnalogClock(), knob, gauge, meter, sliding, bar, slider, advanced, sw, new Toggle() });
        }

        [STAThread]
        static void Main() {
            Application.Run(new ExampleForm());
        }
    }
}

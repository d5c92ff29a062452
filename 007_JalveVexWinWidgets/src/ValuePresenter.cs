using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace JalveVex.Win.Widgets {
    /// <summary>
    /// Base of the widgets that show an integer Value between Minimum and Maximum. Value is not
    /// clamped to the range. An Editable subclass takes Value from the mouse: pressing the left
    /// button captures the mouse, and each press or drag sets Value = PointToValue(location).
    /// </summary>
    public abstract class ValuePresenter : InstrumentationControl {
        #region Properties
        int minimum = 0;
        [Category("Behavior"), DefaultValue(0), Description("Lowest value of the range")]
        public int Minimum {
            get { return minimum; }
            set {
                if (minimum != value) {
                    minimum = value;
                    Invalidate();
                }
            }
        }
        int maximum = 100;
        [Category("Behavior"), DefaultValue(100), Description("Highest value of the range")]
        public int Maximum {
            get { return maximum; }
            set {
                if (maximum != value) {
                    maximum = value;
                    Invalidate();
                }
            }
        }
        int _value = 0;
        [Category("Behavior"), DefaultValue(0), Description("Value shown by the control")]
        public int Value {
            get { return _value; }
            set {
                if (_value != value) {
                    _value = value;
                    Invalidate();
                    OnValueChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Whether the mouse sets Value. Knob and LevelSlider say yes.
        /// </summary>
        protected virtual bool Editable {
            get { return false; }
        }
        #endregion

        #region Logic
        protected virtual void OnValueChanged(EventArgs e) {
            if (ValueChanged != null)
                ValueChanged(this, e);
        }

        /// <summary>
        /// Text of a scale number or of the value.
        /// </summary>
        protected virtual string FormatValue(int value) {
            return value.ToString();
        }

        /// <summary>
        /// Value for a point of the control; overridden by the editable controls.
        /// </summary>
        protected virtual int PointToValue(Point p) {
            return Value;
        }

        protected override void OnMouseDown(MouseEventArgs e) {
            if (Editable && Enabled && e.Button == MouseButtons.Left) {
                Capture = true;
                Value = PointToValue(e.Location);
                // The capture lights the active LED even when Value stays.
                Invalidate();
            }
            base.OnMouseDown(e);
        }
        protected override void OnMouseMove(MouseEventArgs e) {
            if (Editable && Capture)
                Value = PointToValue(e.Location);
            base.OnMouseMove(e);
        }
        protected override void OnMouseUp(MouseEventArgs e) {
            if (Editable && Capture) {
                Capture = false;
                Invalidate();
            }
            base.OnMouseUp(e);
        }
        #endregion

        #region Events
        [Category("Property Changed"), Description("Occurs when the Value property changed")]
        public event EventHandler ValueChanged;
        #endregion
    }
}

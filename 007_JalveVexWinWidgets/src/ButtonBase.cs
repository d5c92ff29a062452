/*
 * Abstract base for owner-drawn buttons that implements IButtonControl. It tracks pressed, hovered
 * and checked state from mouse and Space-key input and repaints on every state change. Depending
 * on Behaviour, it turns clicks into checkbox toggling or radio-group selection. Derived classes
 * read the protected Pressed and Highlighted properties when painting and can call DrawSelect for
 * a focus frame. DialogResult, Checked and Behaviour each raise their change event only when the
 * value really changes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;

namespace JalveVex.Win.Widgets {

    public abstract class ButtonBase : InstrumentationControl, IButtonControl {
        #region Properties
        DialogResult dialogResult = DialogResult.None;
        [Category("Behavior"), DefaultValue(DialogResult.None), Description("Modal Dialog Result")]
        public DialogResult DialogResult {
            get { return dialogResult; }
            set {
                if (dialogResult != value) {
                    dialogResult = value;
                    OnDialogResultChanged(new EventArgs());
                }
            }
        }
        bool _checked = false;
        [DefaultValue(false), Category("Behavior"), Description("Indicate if the button is checked(pressed)")]
        public bool Checked {
            get { return _checked; }
            set {
                if (_checked != value) {
                    _checked = value;
                    Invalidate();
                    OnCheckedChanged(new EventArgs());
                }
            }
        }

        ButtonBehaviour behaviour = ButtonBehaviour.Normal;
        [Category("Behavior"), Description("Button's behaviour type"),
        DefaultValue(ButtonBehaviour.Normal)]
        public virtual ButtonBehaviour Behaviour {
            get { return behaviour; }
            set {
                if (behaviour != value) {
                    behaviour = value;
                    OnBehaviourChanged(new EventArgs());
                }
            }
        }
        bool pressed = false;
        /// <summary>
        /// A checked button always reports pressed, so a toggled button stays drawn down after
        /// release. The setter changes only the transient mouse or key part of the state.
        /// </summary>
        protected bool Pressed {
            get {
                return pressed || _checked;
            }
            set {
                if (pressed != value) {
                    pressed = value;
                    Invalidate();
                }
            }
        }

        bool highlighted = false;
        /// <summary>
        /// A disabled button never reports a hover highlight, though the stored flag still follows
        /// mouse enter and leave.
        /// </summary>
        protected bool Highlighted {
            get {
                if (Enabled)
                    return highlighted;
                return false;
            }
            set {
                if (highlighted != value) {
                    highlighted = value;
                    Invalidate();
                }
            }
        }

        #endregion

        #region Ctor
        /// <summary>
        /// Double-buffered user painting with a repaint on resize, so derived drawing paints the
        /// whole surface itself. Selectable lets the button take focus.
        /// </summary>
        public ButtonBase() {
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.DoubleBuffer, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
        }
        #endregion

        #region Logic
        protected virtual void OnDialogResultChanged(EventArgs e) {
            if (DialogResultChanged != null)
                DialogResultChanged(this, e);
        }
        protected virtual void OnCheckedChanged(EventArgs e) {
            if (CheckedChanged != null)
                CheckedChanged(this, e);
        }
        protected virtual void OnBehaviourChanged(EventArgs e) {
            if (BehaviourChanged != null)
                BehaviourChanged(this, e);
        }

        /// <summary>
        /// The button takes focus only if TabStop and Enabled are both set, and only the left
        /// button shows the pressed state. Mouse up only releases it; the Click itself comes from
        /// the base control's own handling.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs mevent) {
            if (TabStop && Enabled) {
                Focus();
            }
            if (mevent.Button == MouseButtons.Left) {
                Pressed = true;
            }
            base.OnMouseDown(mevent);
        }
        protected override void OnMouseUp(MouseEventArgs mevent) {
            if (mevent.Button == MouseButtons.Left) {
                Pressed = false;
            }
            base.OnMouseUp(mevent);
        }

        protected override void OnMouseEnter(EventArgs e) {
            Highlighted = true;
            base.OnMouseEnter(e);
        }
        protected override void OnMouseLeave(EventArgs e) {
            Highlighted = false;
            base.OnMouseLeave(e);
        }

        /// <summary>
        /// Disabled buttons ignore clicks entirely, including those from PerformClick and the Space
        /// key.
        /// </summary>
        protected override void OnClick(EventArgs e) {
            
            if (Enabled) {
                // Goes through Checked, so this toggle raises CheckedChanged and requests a
                // repaint.
                if (Behaviour == ButtonBehaviour.CheckBox)
                    Checked = !Checked;

                // Radio selection unchecks every other ButtonBase among the parent's controls,
                // whatever that sibling's Behaviour. All ButtonBase controls sharing a parent
                // therefore act as one group, and a button with no parent just checks itself.
                if (Behaviour == ButtonBehaviour.RadioButton) {
                    Checked = true;
                    if (Parent != null) {
                        foreach (Control c in Parent.Controls)
                            if (c != this && c is ButtonBase)
                                ((c as ButtonBase)).Checked = false;
                    }
                }
                // If a Click handler throws, the pressed look is cleared before the exception
                // propagates, so the button is not left drawn down.
                try {
                    base.OnClick(e);
                }
                catch (Exception exc) {
                    Pressed = false;
                    throw exc;
                }
            }
        }

        protected override void OnEnter(EventArgs e) {
            Invalidate();
            base.OnEnter(e);
        }
        protected override void OnLeave(EventArgs e) {
            Invalidate();
            base.OnLeave(e);
        }

        #region Event Processing
        /// <summary>
        /// Only Space is claimed as an input key, and only while enabled. Every other key keeps its
        /// default dialog-key handling.
        /// </summary>
        protected override bool IsInputKey(Keys keyData) {
            if (Enabled && keyData == Keys.Space)
                return true;
            return false;
        }
        protected override void OnKeyDown(KeyEventArgs e) {
            if (Enabled && e.KeyData == Keys.Space) {
                Pressed = true;
            }
            base.OnKeyDown(e);
        }
        /// <summary>
        /// Releasing Space clears the pressed look and then clicks, mirroring a mouse press and
        /// release.
        /// </summary>
        protected override void OnKeyUp(KeyEventArgs e) {
            if (Enabled && e.KeyData == Keys.Space) {
                Pressed = false;
                OnClick(new System.EventArgs());
            }
            base.OnKeyUp(e);
        }
        #endregion
        protected override void OnTextChanged(System.EventArgs e) {
            Invalidate();
            base.OnTextChanged(e);
        }
        #region IButtonControl Members

        void IButtonControl.NotifyDefault(bool value) {

        }

        /// <summary>
        /// Goes straight to OnClick, so the Enabled check, Checked toggling and radio grouping
        /// apply just as for a real click.
        /// </summary>
        public void PerformClick() {
            OnClick(new EventArgs());
        }

        /// <summary>
        /// Draws a dotted black frame only while focused. Width and height shrink by one so the
        /// right and bottom edges land inside the display rectangle.
        /// </summary>
        protected void DrawSelect(Graphics g) {
            if (Focused) {
                Rectangle ir = DisplayRectangle;
                ir.Width -= 1;
                ir.Height -= 1;
                Pen p = new Pen(Color.Black);
                p.DashStyle = DashStyle.Dot;
                g.DrawRectangle(p, ir);
            }
        }
        #endregion
        #endregion

        #region Events
        [Category("Property Changed"), Description("Occurs when the DialogResult property changed")]
        public event EventHandler DialogResultChanged;
        [Category("Property Changed"), Description("Occurs when the Checked property changed")]
        public event EventHandler CheckedChanged;
        [Category("Property Changed"), Description("Occurs when the Behaviour property changed")]
        public event EventHandler BehaviourChanged; 
        #endregion
    }
}

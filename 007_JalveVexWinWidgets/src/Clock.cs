/*
 * Abstract clock base that polls the system time once a second with a Windows Forms timer. It
 * calls UpdateTime only when the visible part of the time changes. Derived controls read ClockTime
 * and ClockText when painting.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization;
namespace JalveVex.Win.Widgets {
    public abstract class Clock : InstrumentationControl {
        #region Properties
        Timer timer;
        DateTime clockTime = DateTime.Now;
        protected DateTime ClockTime {
            get { return clockTime; }
        }

        /// <summary>
        /// With the invariant culture, "T" gives hours, minutes and seconds and "t" gives hours and
        /// minutes, so the text follows ShowSecond.
        /// </summary>
        protected string ClockText {
            get {
                if (showSecond)
                    return ClockTime.ToString("T", DateTimeFormatInfo.InvariantInfo);
                return ClockTime.ToString("t", DateTimeFormatInfo.InvariantInfo);
            }
        }
        bool showSecond = true;
        [Category("Appearance"), DefaultValue(true), Description("Show second section in clock")]
        public bool ShowSecond {
            get { return showSecond; }
            set {
                if (showSecond != value) {
                    showSecond = value;
                    Invalidate();
                }
            }
        }
        #endregion

        #region Ctor
        public Clock() {
            timer = new Timer();
            timer.Tick += new EventHandler(timer_Tick);
            timer.Interval = 1000;
            timer.Enabled = true;
        }
        #endregion

        #region Logic
        void timer_Tick(object sender, EventArgs e) {
            DateTime cc = DateTime.Now;
            // Seconds are compared only when shown, so with ShowSecond off UpdateTime fires about
            // once a minute.
            if (cc.Hour != clockTime.Hour || cc.Minute != clockTime.Minute || (showSecond && cc.Second != clockTime.Second)) {
                DateTime old = clockTime;
                clockTime = cc;
                UpdateTime(old, clockTime);
            }
        }
        protected virtual void UpdateTime(DateTime oldTime, DateTime newTime) {
        }
        /// <summary>
        /// Disposing the timer stops ticks from reaching a disposed control.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && timer != null) {
                timer.Dispose();
                timer = null;
            }
            base.Dispose(disposing);
        }
        #endregion

    }
}

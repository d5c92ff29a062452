/*
 * Checks through two sibling switches that a radio-button click checks itself and unchecks the
 * other, and that each button's CheckedChanged counter counts every change of its own Checked.
 */
using System.Windows.Forms;
using Xunit;

namespace JalveVex.Win.Widgets.Tests {
    /// <summary>
    /// A click checks a button as its Behaviour says and raises CheckedChanged for each button
    /// whose Checked changes.
    /// </summary>
    public class ButtonTests {
        [Fact]
        public void ClickRaisesCheckedChangedForEachButtonItChanges() {
            // The shared Panel makes the two switches siblings, so option's radio click can reach
            // toggle.
            using (Panel panel = new Panel()) {
                Switch toggle = new Switch();
                Switch option = new Switch();
                option.Behaviour = ButtonBehaviour.RadioButton;
                panel.Controls.Add(toggle);
                panel.Controls.Add(option);
                int toggleChanges = 0, optionChanges = 0;
                toggle.CheckedChanged += (s, e) => toggleChanges++;
                option.CheckedChanged += (s, e) => optionChanges++;

                toggle.PerformClick();
                Assert.True(toggle.Checked);
                Assert.Equal(1, toggleChanges);
                // The radio click is expected to uncheck toggle even though toggle keeps the
                // default behaviour, which moves toggleChanges from 1 to 2.
                option.PerformClick();
                Assert.True(option.Checked);
                Assert.False(toggle.Checked);
                Assert.Equal(1, optionChanges);
                Assert.Equal(2, toggleChanges);
            }
        }
    }
}

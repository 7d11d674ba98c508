/*
 * Builds the event provider directly on a control, subscribes through the event interface, and
 * checks handler counts, by-reference changes and that Dispose ends delivery.
 */
using System;
using System.Windows.Forms;
using Stubs;
using Xunit;

namespace MultiColumnActiveX.Tests
{
    public class EventProviderTests
    {
        [Fact]
        public void EachHandlerHasItsOwnSinkOnTheControlsConnectionPoint()
        {
            using (var form = new Form())
            {
                var control = new MultiColumnComBoxControl { Dock = DockStyle.Top };
                var other = new TextBox { Dock = DockStyle.Bottom };
                form.Controls.Add(control);
                form.Controls.Add(other);
                var provider = new __MultiColumnComBox_EventProvider(control);
                __MultiColumnComBox_Event events = provider;
                int shown = 0;
                __MultiColumnComBox_ShowEventHandler onShow = () => shown++;
                // The same delegate added twice runs twice per drop-down, and removing it once
                // leaves one call, so the count goes to 2 and then 3.
                events.Show += onShow;
                events.Show += onShow;
                events.NotInList += (ref string newData) => newData = newData.ToUpperInvariant();
                bool validated = false;
                events.Validate += (ref bool cancel) => validated = !cancel;

                form.Show();
                control.DropDown();
                Assert.Equal(2, shown);
                short hide = 0;
                control.ShowDropDown(ref hide);
                events.Show -= onShow;
                control.DropDown();
                Assert.Equal(3, shown);

                // Waits up to 10 seconds for the control to take focus, pumping messages, so
                // moving focus to other raises NotInList and Validate.
                DateTime deadline = DateTime.Now.AddSeconds(10);
                while (!control.ContainsFocus && DateTime.Now < deadline)
                {
                    Application.DoEvents();
                }
                control.Text = "nobody";
                other.Focus();
                Assert.Equal("NOBODY", control.Text);
                Assert.True(validated);

                // After Dispose no Show handler runs, so the count stays at 3.
                provider.Dispose();
                control.ShowDropDown(ref hide);
                control.DropDown();
                Assert.Equal(3, shown);
            }
        }
    }
}

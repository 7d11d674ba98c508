/*
 * Hosts the wrapper on a form, set up in designer order against a temporary copy of the contacts
 * database, and checks that properties, methods and events pass through it to the hosted control.
 * Each test gets a new instance, so the form, combo and database copy are fresh each time, and
 * Dispose removes them. Keys come from xdotool, and WaitFor pumps messages while it polls.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Mono.Data.Sqlite;
using MultiColumnActiveX;
using Xunit;

namespace AxMultiColumnActiveX.Tests
{
    /// <summary>
    /// The wrapper on a form, initialised as the designer does, with the control stand-in behind it
    /// and a copy of the contacts database. Keys reach it through xdotool (X gives the keyboard to the
    /// window under the pointer).
    /// </summary>
    public class AxMultiColumnComBoxTests : IDisposable
    {
        /// <summary>
        /// Sorted by name, so row 0 is the first contact alphabetically. The column order fixes the
        /// numbers used below: ContactId is column 1, Name is column 2 and Phone is column 3.
        /// </summary>
        private const string Contacts = "SELECT ContactId, Name, Phone FROM tblContacts WHERE StreetId < 9 ORDER BY Name";

        /// <summary>
        /// GetTempFileName creates an empty file, which is why the copy in the constructor must
        /// overwrite it; working on a copy keeps one test's INSERT out of the shipped database.
        /// </summary>
        private readonly string database = Path.GetTempFileName();
        private readonly Form form = new Form();
        private readonly TextBox other = new TextBox { Top = 40 };
        private readonly AxMultiColumnComBox combo = new AxMultiColumnComBox { Size = new Size(288, 23) };

        public AxMultiColumnComBoxTests()
        {
            File.Copy(Path.Combine(Path.GetDirectoryName(typeof(AxMultiColumnComBoxTests).Assembly.Location), "VeDa_be.mdb"), database, true);
            ((ISupportInitialize)combo).BeginInit();
            // Added between BeginInit and EndInit, as designer code does; EndInit creates the
            // hosted control, so the property sets that follow reach it.
            form.Controls.Add(combo);
            form.Controls.Add(other);
            ((ISupportInitialize)combo).EndInit();
            combo.CnStr = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" + database;
            combo.ColumnWidths = "0;25;10";
            combo.RowSource = Contacts;
        }

        public void Dispose()
        {
            form.Dispose();
            File.Delete(database);
        }

        [Fact]
        public void PropertiesAndMethodsReachTheControl()
        {
            form.Show();
            combo.ColumnWidths = "0;10;0";
            // With one visible column of width 10, this is the list width for 10 units; widening
            // Phone to 10 must exactly double it.
            short oneColumn = combo.ListWidth;
            combo.ColumnWidths = "0;10;10";
            Assert.Equal(2 * oneColumn, combo.ListWidth);
            Assert.Equal(3, combo.ColumnCount);
            Assert.Equal("Phone", combo.Recordset.Fields[2].Name);
            // Row 0's bound column, which is ContactId by default, comes back as a long because
            // the SQLite reader returns integers as Int64.
            Assert.Equal(4L, combo.get_ItemData(0));

            // Selects the row whose bound value is 2. The text then shows its name, and column 3
            // (counted from 1 here, unlike Fields) gives its phone.
            combo.Value = 2;
            Assert.Equal("Janssens Marie", combo.CtlText);
            Assert.Equal("09 234 56 78", combo.get_ValueOfColumn(3));
            combo.BoundColumn = 2;
            Assert.Equal("Janssens Marie", combo.Value);
            Assert.Equal("Jacobs An", combo.get_ItemData(0));

            combo.CtlText = "abc";
            combo.SelStart = 1;
            combo.SelLength = 1;
            Assert.Equal("b", combo.SelText);
            combo.SelText = "X";
            Assert.Equal("aXc", combo.CtlText);

            combo.ListRows = 3;
            combo.DropDown();
            Form list = Application.OpenForms.Cast<Form>().Single(shown => shown != form);
            Assert.True(list.Visible);
            Assert.Equal(3 * combo.RowHeight, list.Height);
            short hide = 0;
            combo.ShowDropDown(ref hide);
            Assert.False(list.Visible);

            combo.Clear();
            Assert.Equal("", combo.CtlText);
            Assert.Null(combo.Value);

            using (var connection = new SqliteConnection("Data Source=" + database))
            {
                connection.Open();
                // Written straight into the file, so the combo sees the row only after Refresh
                // re-runs the query. The row sorts first, and with column 2 still bound,
                // ItemData(0) returns its name.
                new SqliteCommand("INSERT INTO tblContacts VALUES (6, 'Aerts Bob', 1, '2', 1, '03 555 55 55')", connection).ExecuteNonQuery();
            }
            combo.Refresh();
            Assert.Equal("Aerts Bob", combo.get_ItemData(0));

            var menu = new ContextMenuStrip();
            menu.Items.Add("Copy");
            combo.PopupMenu(menu);
            Assert.True(menu.Visible);
            menu.Close();
            combo.PopupMenu(menu, 0, 5, 6, null);
            Assert.Equal(combo.PointToScreen(new Point(5, 6)), menu.Bounds.Location);
        }

        [Fact]
        public void WithoutAControlPropertiesAndMethodsThrow()
        {
            var detached = new AxMultiColumnComBox();
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => detached.RowSource);
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => detached.CtlText = "x");
            Assert.Throws<AxHost.InvalidActiveXStateException>(() => detached.DropDown());
        }

        [Fact]
        public void ColoursFontsAndAppearanceChangeTheControl()
        {
            combo.CtlBackColor = Color.Yellow;
            combo.CtlForeColor = Color.Navy;
            // Compared as ARGB because the colours come back through OLE colour values as unnamed
            // colours, which Color equality treats as different from the named ones.
            Assert.Equal(Color.Yellow.ToArgb(), combo.CtlBackColor.ToArgb());
            Assert.Equal(Color.Navy.ToArgb(), combo.CtlForeColor.ToArgb());

            combo.CtlFont = new Font(FontFamily.GenericSansSerif, 12, FontStyle.Bold);
            Assert.True(combo.get_FontBold());
            Assert.Equal(12, combo.FontSize);
            Assert.Equal(FontFamily.GenericSansSerif.Name, combo.CtlFont.Name);
            combo.FontItalic = true;
            combo.FontUnderline = true;
            combo.FontSize = 9;
            Assert.Equal(FontStyle.Bold | FontStyle.Italic | FontStyle.Underline, combo.CtlFont.Style);
            Assert.Equal(9, combo.CtlFont.SizeInPoints);

            combo.Appearance = mtbAppearance.mtbFlat;
            Assert.Equal(mtbAppearance.mtbFlat, combo.Appearance);
            combo.Appearance = mtbAppearance.mtb3D;
            Assert.Equal(mtbAppearance.mtb3D, combo.Appearance);
            combo.CtlEnabled = false;
            Assert.False(combo.CtlEnabled);
        }

        [Fact]
        public void ControlEventsReachTheWrapperWithTheirArguments()
        {
            var raised = new System.Collections.Generic.List<string>();
            EventHandler record(string name) => (sender, e) => { Assert.Same(combo, sender); raised.Add(name); };
            combo.AfterUpdate += record("AfterUpdate");
            combo.BeforeUpdate += record("BeforeUpdate");
            combo.Change += record("Change");
            combo.ExitFocus += record("ExitFocus");
            combo.HideEvent += record("Hide");
            combo.PaintEvent += record("Paint");
            combo.ResizeEvent += record("Resize");
            combo.ShowEvent += record("Show");
            // Typing "aqxyb" must give "aYb": KeyDown zeroes the Q key code so q never arrives,
            // and KeyPress drops x by setting 0 and turns y into Y.
            combo.KeyDownEvent += (sender, e) => { raised.Add("KeyDown"); e.keyCode = e.keyCode == (short)Keys.Q ? (short)0 : e.keyCode; };
            combo.KeyPressEvent += (sender, e) => { raised.Add("KeyPress"); e.keyAscii = e.keyAscii == 'x' ? (short)0 : e.keyAscii == 'y' ? (short)'Y' : e.keyAscii; };
            combo.KeyUpEvent += (sender, e) => raised.Add("KeyUp");
            // Return on text not in the list raises NotInList, and the text this handler puts in
            // its place is what the combo then shows.
            combo.NotInList += (sender, e) => { raised.Add("NotInList"); e.newdata = "Replaced"; };
            bool keep = true;
            // While keep is true, every Validate cancels, so focus must stay on the combo after
            // other.Focus().
            combo.Validate += (sender, e) => { raised.Add("Validate"); e.cancel = keep; };

            form.Show();
            Assert.True(WaitFor(() => combo.ContainsFocus));
            combo.Width = 250;
            combo.DropDown();
            // X sends keys to the window under the pointer, so the pointer goes to the combo's
            // centre before typing.
            Point center = combo.PointToScreen(new Point(combo.Width / 2, combo.Height / 2));
            Xdotool($"mousemove {center.X} {center.Y} sleep 0.2 type aqxyb");
            Assert.True(WaitFor(() => combo.CtlText == "aYb"));
            Xdotool("key Return");
            Assert.True(WaitFor(() => combo.CtlText == "Replaced"));

            other.Focus();
            Assert.True(WaitFor(() => raised.Contains("Validate")));
            Assert.True(WaitFor(() => combo.ContainsFocus));
            keep = false;
            // A listed name with cancelling off lets focus leave, which raises ExitFocus; Value is
            // then that contact's id, 3, because this instance still binds column 1.
            combo.CtlText = "Maes Luc";
            other.Focus();
            Assert.True(WaitFor(() => raised.Contains("ExitFocus")));
            Assert.Equal(3L, combo.Value);
            // Distinct and an ordinal sort check only that each subscribed event fired at least
            // once, not how often or in what order; Z is not subscribed.
            Assert.Equal(new[] { "AfterUpdate", "BeforeUpdate", "Change", "ExitFocus", "Hide", "KeyDown", "KeyPress", "KeyUp", "NotInList", "Paint", "Resize", "Show", "Validate" },
                raised.Distinct().OrderBy(name => name, StringComparer.Ordinal));
        }

        private static void Xdotool(string arguments)
        {
            using (Process xdotool = Process.Start(new ProcessStartInfo("xdotool", arguments) { UseShellExecute = false }))
            {
                xdotool.WaitForExit();
            }
        }

        private static bool WaitFor(Func<bool> condition)
        {
            // Polls for up to 10 seconds, calling DoEvents so queued messages and events are
            // handled. The final check decides the result, so a condition met at the deadline
            // still passes.
            DateTime deadline = DateTime.Now.AddSeconds(10);
            while (!condition() && DateTime.Now < deadline)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(20);
            }
            return condition();
        }
    }
}

// Stand-in for the ActiveX control MultiColumnComBox (a COM server, not in this repository): a
// UserControl with the control's CLSID, which the AxHost stand-in creates. Its text box shows the
// first visible column of the chosen row, and its list opens as a popup below it; the rows come from
// CnStr + RowSource through the ADO stand-in. Events go to every sink advised on its one connection
// point, for __MultiColumnComBox.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using ADODB;
using AxHost = AxMultiColumnActiveX.AxHost;
using MultiColumnActiveX;

namespace Stubs
{
    [Guid("A59C2F91-E0DF-46C5-BC96-1502E940AE53")]
    public class MultiColumnComBoxControl : UserControl, _MultiColumnComBox, IConnectionPointContainer, IConnectionPoint
    {
        private const string Alphabet = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ";

        private readonly TextBox box = new TextBox { Dock = DockStyle.Fill };
        private readonly Form popup = new Form { FormBorderStyle = FormBorderStyle.None, ShowInTaskbar = false, StartPosition = FormStartPosition.Manual, TopMost = true };
        private readonly ListBox list = new ListBox { Dock = DockStyle.Fill, DrawMode = DrawMode.OwnerDrawFixed, IntegralHeight = false };
        private readonly Panel heads = new Panel { Dock = DockStyle.Top };
        private readonly Dictionary<int, __MultiColumnComBox> sinks = new Dictionary<int, __MultiColumnComBox>();
        private int lastCookie;
        private string cnStr;
        private string rowSource = "";
        private Recordset recordset;
        private object[,] rows = new object[0, 0];
        private int chosen = -1;
        private string committed = "";
        private bool quiet;
        private bool columnHeads;
        private int rowHeight;

        public MultiColumnComBoxControl()
        {
            Controls.Add(box);
            popup.Controls.Add(list);
            popup.Controls.Add(heads);
            RowHeight = box.Font.Height + 2;
            box.KeyDown += OnBoxKeyDown;
            box.KeyPress += OnBoxKeyPress;
            box.KeyUp += OnBoxKeyUp;
            box.TextChanged += (sender, e) => { if (!quiet) Raise(sink => sink.Change()); };
            box.Leave += OnBoxLeave;
            list.DrawItem += (sender, e) => { e.DrawBackground(); DrawColumns(e.Graphics, e.Bounds, e.ForeColor, column => rows[column, e.Index]); };
            heads.Paint += (sender, e) => DrawColumns(e.Graphics, heads.ClientRectangle, heads.ForeColor, column => recordset.Fields[column].Name);
            list.MouseClick += (sender, e) => { int row = list.IndexFromPoint(e.Location); if (row >= 0) CommitRow(row); };
        }

        public string fLogging { get; set; }
        public short ScreenWidth { get; set; }
        public string LicenseKey { get; set; }
        public string DataField { get; set; }
        public object dataSource { get; set; }
        public short BoundColumn { get; set; } = 1;
        public short ListRows { get; set; } = 8;
        public string ColumnWidths { get; set; } = "";
        public bool AutoExpand { get; set; }
        public Recordset Recordset => recordset;
        public int ColumnCount => rows.GetLength(0);
        public short ListWidth => (short)Widths().Sum();
        public int hwnd => Handle.ToInt32();

        public object Value
        {
            get => chosen < 0 ? null : rows[BoundColumn - 1, chosen];
            set => Choose(FindRow(BoundColumn - 1, value));
        }

        public string CnStr
        {
            set { cnStr = value; LoadRows(); }
        }

        public string RowSource
        {
            get => rowSource;
            set { rowSource = value; LoadRows(); }
        }

        public int RowHeight
        {
            get => rowHeight;
            set { rowHeight = list.ItemHeight = heads.Height = value; }
        }

        uint _MultiColumnComBox.BackColor
        {
            get => AxHost.GetOleColorFromColor(box.BackColor);
            set => box.BackColor = AxHost.GetColorFromOleColor(value);
        }

        uint _MultiColumnComBox.ForeColor
        {
            get => AxHost.GetOleColorFromColor(box.ForeColor);
            set => box.ForeColor = AxHost.GetColorFromOleColor(value);
        }

        public mtbAppearance Appearance
        {
            get => box.BorderStyle == BorderStyle.FixedSingle ? mtbAppearance.mtbFlat : mtbAppearance.mtb3D;
            set => box.BorderStyle = value == mtbAppearance.mtbFlat ? BorderStyle.FixedSingle : BorderStyle.Fixed3D;
        }

        stdole.StdFont _MultiColumnComBox.Font
        {
            get => (stdole.StdFont)AxHost.GetIFontFromFont(Font);
            set => Font = AxHost.GetFontFromIFont(value);
        }

        public bool FontItalic
        {
            get => Font.Italic;
            set => SetFontStyle(FontStyle.Italic, value);
        }

        public bool FontUnderline
        {
            get => Font.Underline;
            set => SetFontStyle(FontStyle.Underline, value);
        }

        public float FontSize
        {
            get => Font.SizeInPoints;
            set => Font = new Font(Font.FontFamily, value, Font.Style);
        }

        public bool get_FontBold() => Font.Bold;

        public void set_FontBold(ref bool p0) => SetFontStyle(FontStyle.Bold, p0);

        public bool get_ColumnHeads() => columnHeads;

        public void set_ColumnHeads(ref bool p0) => columnHeads = p0;

        public short SelStart
        {
            get => (short)box.SelectionStart;
            set => box.SelectionStart = value;
        }

        public short SelLength
        {
            get => (short)box.SelectionLength;
            set => box.SelectionLength = value;
        }

        public string SelText
        {
            get => box.SelectedText;
            set => Quietly(() => box.SelectedText = value);
        }

        public override string Text
        {
            get => box.Text;
            set => Quietly(() => box.Text = value);
        }

        public object get_ValueOfColumn(int ColumnNbr) => chosen < 0 ? null : rows[ColumnNbr - 1, chosen];

        public object get_ItemData(short RowIndex) => RowIndex < rows.GetLength(1) ? rows[BoundColumn - 1, RowIndex] : null;

        public void DropDown() => OpenList();

        public void ShowDropDown(ref short Show)
        {
            if (Show != 0)
            {
                OpenList();
            }
            else
            {
                CloseList();
            }
        }

        public void Clear() => Choose(-1);

        /// <summary>
        /// Loads the rows again, keeping the chosen row by its bound value.
        /// </summary>
        public override void Refresh()
        {
            LoadRows();
            base.Refresh();
        }

        /// <summary>
        /// Shows a ContextMenu or ContextMenuStrip at X, Y of this control, or at the mouse when they
        /// are omitted.
        /// </summary>
        public void PopupMenu(object Menu, object Flags, object X, object Y, object DefaultMenu)
        {
            Point at = X == null || X == Type.Missing ? PointToClient(MousePosition) : new Point(Convert.ToInt32(X), Convert.ToInt32(Y));
            if (Menu is ContextMenu menu)
            {
                menu.Show(this, at);
            }
            else
            {
                ((ContextMenuStrip)Menu).Show(this, at);
            }
        }

        /// <summary>
        /// Enumerating the connection points throws NotImplementedException in this stub, whereas a
        /// COM connection point container returns an enumerator over its points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();

        /// <summary>
        /// An interface other than __MultiColumnComBox gives a null point here and no error,
        /// whereas COM's FindConnectionPoint reports CONNECT_E_NOCONNECTION, which a managed caller
        /// sees as a COMException.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) => ppCP = riid == typeof(__MultiColumnComBox).GUID ? this : null;

        /// <summary>
        /// Throws NotImplementedException in this stub, whereas a COM connection point returns the
        /// IID of the outgoing interface it serves.
        /// </summary>
        public void GetConnectionInterface(out Guid pIID) => throw new NotImplementedException();

        /// <summary>
        /// Throws NotImplementedException in this stub, whereas a COM connection point returns the
        /// container it belongs to.
        /// </summary>
        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) => throw new NotImplementedException();

        /// <summary>
        /// A sink that does not implement __MultiColumnComBox fails the cast here with
        /// InvalidCastException, whereas COM's Advise reports CONNECT_E_CANNOTCONNECT.
        /// </summary>
        public void Advise(object pUnkSink, out int pdwCookie) => sinks.Add(pdwCookie = ++lastCookie, (__MultiColumnComBox)pUnkSink);

        /// <summary>
        /// A cookie that was never handed out is ignored without an error here, whereas COM's
        /// Unadvise reports CONNECT_E_NOCONNECTION.
        /// </summary>
        public void Unadvise(int dwCookie) => sinks.Remove(dwCookie);

        /// <summary>
        /// Throws NotImplementedException in this stub, whereas a COM connection point returns an
        /// enumerator over its current connections.
        /// </summary>
        public void EnumConnections(out IEnumConnections ppEnum) => throw new NotImplementedException();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Raise(sink => sink.Paint());
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Raise(sink => sink.Resize());
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                popup.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Raise(Action<__MultiColumnComBox> call)
        {
            foreach (__MultiColumnComBox sink in sinks.Values.ToList())
            {
                call(sink);
            }
        }

        private void LoadRows()
        {
            if (cnStr == null || rowSource == "")
            {
                return;
            }
            object value = Value;
            recordset = new RecordsetClass();
            recordset.Open(rowSource, cnStr);
            rows = recordset.GetRows();
            chosen = value == null ? -1 : FindRow(BoundColumn - 1, value);
            list.Items.Clear();
            list.Items.AddRange(Enumerable.Range(0, rows.GetLength(1)).Cast<object>().ToArray());
        }

        /// <summary>
        /// Each column's width in pixels: ColumnWidths gives them in average character widths of the
        /// font, 10 where it gives none.
        /// </summary>
        private int[] Widths()
        {
            string[] parts = ColumnWidths.Split(';');
            float average = TextRenderer.MeasureText(Alphabet, Font).Width / (float)Alphabet.Length;
            return Enumerable.Range(0, ColumnCount)
                .Select(column => (int)(average * (column < parts.Length && parts[column] != "" ? float.Parse(parts[column], CultureInfo.InvariantCulture) : 10)))
                .ToArray();
        }

        private void DrawColumns(Graphics graphics, Rectangle bounds, Color color, Func<int, object> text)
        {
            int[] widths = Widths();
            for (int column = 0, x = bounds.X; column < widths.Length; x += widths[column++])
            {
                if (widths[column] > 0)
                {
                    TextRenderer.DrawText(graphics, Convert.ToString(text(column)), Font, new Rectangle(x, bounds.Y, widths[column], bounds.Height), color, TextFormatFlags.EndEllipsis);
                }
            }
        }

        private int ShownColumn => Math.Max(0, Array.FindIndex(Widths(), width => width > 0));

        private int FindRow(int column, object value)
        {
            for (int row = 0; row < rows.GetLength(1); row++)
            {
                if (string.Equals(Convert.ToString(rows[column, row]), Convert.ToString(value), StringComparison.OrdinalIgnoreCase))
                {
                    return row;
                }
            }
            return -1;
        }

        private void Choose(int row)
        {
            chosen = row;
            Text = row < 0 ? "" : Convert.ToString(rows[ShownColumn, row]);
            committed = box.Text;
        }

        private void Quietly(Action change)
        {
            quiet = true;
            change();
            quiet = false;
        }

        private void SetFontStyle(FontStyle style, bool on)
        {
            Font = new Font(Font, on ? Font.Style | style : Font.Style & ~style);
        }

        private void OpenList()
        {
            if (popup.Visible)
            {
                return;
            }
            heads.Visible = columnHeads;
            list.Font = Font;
            popup.Bounds = new Rectangle(PointToScreen(new Point(0, Height)), new Size(ListWidth, rowHeight * (ListRows + (columnHeads ? 1 : 0))));
            popup.Owner = FindForm();
            popup.Show();
            // Mono activates a form it shows: the typing goes on in the text box.
            popup.Owner?.Activate();
            box.Focus();
            Raise(sink => sink.Show());
        }

        private void CloseList()
        {
            if (!popup.Visible)
            {
                return;
            }
            popup.Hide();
            Raise(sink => sink.Hide());
        }

        /// <summary>
        /// Commits the edited text: a text that one row shows chooses that row, any other text is
        /// not in the list.
        /// </summary>
        private void Commit()
        {
            CloseList();
            if (box.Text == committed)
            {
                return;
            }
            int row = FindRow(ShownColumn, box.Text);
            if (row >= 0)
            {
                CommitRow(row);
                return;
            }
            string newData = box.Text;
            Raise(sink => sink.NotInList(ref newData));
            Text = newData;
            committed = box.Text;
        }

        private void CommitRow(int row)
        {
            CloseList();
            Raise(sink => sink.BeforeUpdate());
            Choose(row);
            Raise(sink => sink.AfterUpdate());
        }

        /// <summary>
        /// Puts a typed character in place of the selection; with AutoExpand, a text typed at the end
        /// is completed to the first row it starts, the completed part selected.
        /// </summary>
        private void TypeChar(char typedChar)
        {
            string typed = box.Text.Substring(0, box.SelectionStart) + typedChar;
            string rest = box.Text.Substring(box.SelectionStart + box.SelectionLength);
            int shownColumn = ShownColumn;
            string match = !AutoExpand || rest != "" ? null : Enumerable.Range(0, rows.GetLength(1))
                .Select(row => Convert.ToString(rows[shownColumn, row]))
                .FirstOrDefault(shown => shown.StartsWith(typed, StringComparison.OrdinalIgnoreCase));
            box.Text = match == null ? typed + rest : typed + match.Substring(typed.Length);
            box.Select(typed.Length, match == null ? 0 : match.Length - typed.Length);
        }

        private static short ShiftOf(KeyEventArgs e) => (short)((int)e.Modifiers >> 16);

        private void OnBoxKeyDown(object sender, KeyEventArgs e)
        {
            short keyCode = (short)e.KeyCode, shift = ShiftOf(e);
            Raise(sink => sink.KeyDown(ref keyCode, ref shift));
            e.SuppressKeyPress = keyCode == 0 || keyCode == (short)Keys.Return;
            if (keyCode == (short)Keys.Return)
            {
                Commit();
            }
        }

        private void OnBoxKeyPress(object sender, KeyPressEventArgs e)
        {
            short keyAscii = (short)e.KeyChar;
            Raise(sink => sink.KeyPress(ref keyAscii));
            e.Handled = keyAscii == 0 || keyAscii >= 32;
            if (keyAscii >= 32)
            {
                TypeChar((char)keyAscii);
            }
        }

        private void OnBoxKeyUp(object sender, KeyEventArgs e)
        {
            short keyCode = (short)e.KeyCode, shift = ShiftOf(e);
            Raise(sink => sink.KeyUp(ref keyCode, ref shift));
            e.Handled = keyCode == 0;
        }

        /// <summary>
        /// Leaving commits the edited text, then asks Validate (when CausesValidation); Cancel keeps
        /// the focus, otherwise ExitFocus follows.
        /// </summary>
        private void OnBoxLeave(object sender, EventArgs e)
        {
            Commit();
            bool cancel = false;
            if (CausesValidation)
            {
                Raise(sink => sink.Validate(ref cancel));
            }
            if (cancel)
            {
                BeginInvoke((Action)(() => box.Focus()));
            }
            else
            {
                Raise(sink => sink.ExitFocus());
            }
        }
    }
}

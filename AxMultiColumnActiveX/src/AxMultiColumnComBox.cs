/*
 * Hosts a COM ActiveX multi-column combo box as a Windows Forms control by deriving from AxHost.
 * AxHost creates the COM object from the class id given to the constructor and calls
 * AttachInterfaces, which stores it in the ocx field. Every property and method then forwards to
 * ocx, and each one throws InvalidActiveXStateException while ocx is null. CreateSink connects an
 * event multicaster to the COM object's event interface through a ConnectionPointCookie, and
 * DetachSink disconnects it. The public events only store delegates; the internal RaiseOn methods
 * invoke them, and the multicaster is handed this control, which gives it access to those methods.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxMultiColumnActiveX
{
    /// <summary>
    /// The Clsid attribute carries the same class id that the constructor passes to AxHost.
    /// DefaultEvent makes AfterUpdate the event a designer double-click wires up, and
    /// DesignTimeVisible keeps the control usable on design surfaces.
    /// </summary>
    [AxHost.Clsid("{a59c2f91-e0df-46c5-bc96-1502e940ae53}")]
    [DefaultEvent("AfterUpdate")]
    [DesignTimeVisible(true)]
    public class AxMultiColumnComBox : AxHost
    {
        /// <summary>
        /// Typed interface to the live ActiveX object. It is null until AttachInterfaces succeeds,
        /// and every forwarding member below checks it before use, so its value decides whether a
        /// call reaches the COM side or throws.
        /// </summary>
        private MultiColumnActiveX._MultiColumnComBox ocx;
        /// <summary>
        /// Sink object created in CreateSink and given a reference to this control. It must stay
        /// referenced for as long as the connection in cookie is open.
        /// </summary>
        private AxMultiColumnComBoxEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection between the sink and the COM object's event interface. CreateSink sets it and
        /// DetachSink disconnects it; it stays null if CreateSink fails.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Backing delegates for the custom event accessors below. Each is null while nobody is
        /// subscribed, which is why every RaiseOn method tests it before invoking.
        /// </summary>
        private EventHandler afterUpdateHandler;
        private EventHandler beforeUpdateHandler;
        private EventHandler changeHandler;
        private EventHandler exitFocusHandler;
        private EventHandler hideEventHandler;
        /// <summary>
        /// These delegate types carry ActiveX-specific argument objects instead of EventArgs, so
        /// their handlers receive the key or validation data that the COM event supplies.
        /// </summary>
        private __MultiColumnComBox_KeyDownEventHandler keyDownEventHandler;
        private __MultiColumnComBox_KeyPressEventHandler keyPressEventHandler;
        private __MultiColumnComBox_KeyUpEventHandler keyUpEventHandler;
        private __MultiColumnComBox_NotInListEventHandler notInListHandler;
        private EventHandler paintEventHandler;
        private EventHandler resizeEventHandler;
        private EventHandler showEventHandler;
        private __MultiColumnComBox_ValidateEventHandler validateHandler;
        private EventHandler zHandler;

        /// <summary>
        /// Passes the class id, without braces, to AxHost, which uses it to create the COM object
        /// when the control's handle is created. Until then ocx is null and members throw.
        /// </summary>
        public AxMultiColumnComBox() : base("a59c2f91-e0df-46c5-bc96-1502e940ae53")
        {
        }

        /// <summary>
        /// DesignerSerializationVisibility.Hidden stops the designer from writing this property
        /// into generated initialization code. Values therefore have to be set at run time, after
        /// the ActiveX object exists.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1073938432)]
        public virtual string fLogging
        {
            get
            {
                // ocx is null before AttachInterfaces has run, or after its cast failed. The
                // exception names the member and whether it was a get, a set or a method call,
                // which tells the caller exactly what was attempted too early.
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("fLogging", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.fLogging;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("fLogging", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.fLogging = value;
            }
        }

        /// <summary>
        /// Typed short, so only values from -32768 to 32767 fit. An int narrowed by the caller
        /// wraps in an unchecked context: (short)40000 becomes 40000 - 65536 = -25536.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1073938436)]
        public virtual short ScreenWidth
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ScreenWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScreenWidth;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ScreenWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScreenWidth = value;
            }
        }

        /// <summary>
        /// Typed object in both directions, so any value is passed through to the ActiveX object
        /// without conversion. Callers must cast the result themselves.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027102)]
        public virtual object Value
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Value", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Value;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Value", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Value = value;
            }
        }

        /// <summary>
        /// Short-typed like ScreenWidth, with the same -32768 to 32767 range. The number is handed
        /// to the ActiveX object unchecked.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027101)]
        public virtual short BoundColumn
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("BoundColumn", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BoundColumn;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("BoundColumn", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BoundColumn = value;
            }
        }

        /// <summary>
        /// Write-only: there is no getter, so reading it fails at compile time. Browsable(false)
        /// also keeps it out of the property grid.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027100)]
        public virtual string LicenseKey
        {
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("LicenseKey", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.LicenseKey = value;
            }
        }

        /// <summary>
        /// Read-only: assigning it fails at compile time. The count comes straight from the ActiveX
        /// object on each read, so nothing is cached here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027098)]
        public virtual int ColumnCount
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ColumnCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ColumnCount;
            }
        }

        /// <summary>
        /// Write-only and hidden from the property grid. The string is passed unchanged to the
        /// ActiveX object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [DispId(1745027097)]
        public virtual string DataField
        {
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("DataField", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DataField = value;
            }
        }

        /// <summary>
        /// Write-only, typed object, and forwarded as is. The lowercase name is the member name
        /// callers must use.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [DispId(1745027096)]
        public virtual object dataSource
        {
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("dataSource", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.dataSource = value;
            }
        }

        /// <summary>
        /// Read-only. It returns the ADODB.Recordset interop object exposed by the ActiveX control,
        /// so callers need the ADODB interop assembly referenced.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027095)]
        public virtual ADODB.Recordset Recordset
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Recordset", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Recordset;
            }
        }

        /// <summary>
        /// Write-only and hidden from the property grid. The string reaches the ActiveX object
        /// unchanged and cannot be read back through this wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027094)]
        [Browsable(false)]
        public virtual string CnStr
        {
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CnStr", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CnStr = value;
            }
        }

        /// <summary>
        /// Read-only short value, fetched from the ActiveX object on each access.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027093)]
        public virtual short ListWidth
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ListWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ListWidth;
            }
        }

        /// <summary>
        /// Read and written as a plain string with no validation here. Any parsing happens in the
        /// ActiveX object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027092)]
        public virtual string RowSource
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("RowSource", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RowSource;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("RowSource", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RowSource = value;
            }
        }

        /// <summary>
        /// Short-typed, so the same -32768 to 32767 limit applies as for the other short
        /// properties.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027091)]
        public virtual short ListRows
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ListRows", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ListRows;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ListRows", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ListRows = value;
            }
        }

        /// <summary>
        /// The string is forwarded verbatim. Its format is whatever the ActiveX object accepts, and
        /// this wrapper neither parses nor checks it.
        /// </summary>
        [DispId(1745027090)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string ColumnWidths
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ColumnWidths", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ColumnWidths;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("ColumnWidths", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ColumnWidths = value;
            }
        }

        /// <summary>
        /// A plain bool, forwarded in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027089)]
        public virtual bool AutoExpand
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("AutoExpand", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AutoExpand;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("AutoExpand", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AutoExpand = value;
            }
        }

        /// <summary>
        /// Typed int, unlike the short-typed size properties above, so larger values pass without
        /// narrowing.
        /// </summary>
        [DispId(1745027088)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int RowHeight
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("RowHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.RowHeight;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("RowHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.RowHeight = value;
            }
        }

        /// <summary>
        /// Uses the Ctl prefix so it does not collide with the inherited Control.BackColor, which
        /// is a separate member and is not touched here. ComAliasName records that the COM side
        /// holds an unsigned OLE colour.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        [DispId(1745027087)]
        public virtual Color CtlBackColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Converts the OLE colour into a Color. OLE orders the bytes as 0x00BBGGRR, so an
                // OLE value of 0x000000FF reads back as pure red.
                return AxHost.GetColorFromOleColor(this.ocx.BackColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlBackColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Converts in the opposite direction. Color.Red (R 255, G 0, B 0) becomes
                // 0x000000FF, and Color.Blue becomes 0x00FF0000.
                this.ocx.BackColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Uses the same OLE colour conversions as CtlBackColor, applied to the ActiveX ForeColor
        /// instead of the inherited Control.ForeColor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.UInt32")]
        [DispId(1745027086)]
        public virtual Color CtlForeColor
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlForeColor", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetColorFromOleColor(this.ocx.ForeColor);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlForeColor", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ForeColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Sets the ActiveX object's own Enabled flag. The inherited Control.Enabled is a separate
        /// member and is not changed by this property.
        /// </summary>
        [DispId(1745027083)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlEnabled
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlEnabled", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Enabled;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlEnabled", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Enabled = value;
            }
        }

        /// <summary>
        /// Uses the enum defined in the ActiveX interop types, so only its members, or casts to it,
        /// can be assigned.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027082)]
        public virtual MultiColumnActiveX.mtbAppearance Appearance
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Appearance;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("Appearance", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Appearance = value;
            }
        }

        /// <summary>
        /// Converts between a System.Drawing.Font and the COM font object through AxHost helpers in
        /// both directions. The ActiveX font is a separate member from the inherited Control.Font.
        /// </summary>
        [ComAliasName("stdole.StdFont")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027081)]
        public virtual Font CtlFont
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlFont", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return AxHost.GetFontFromIFont(this.ocx.Font);
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlFont", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // GetIFontFromFont returns object, and the cast to stdole.StdFont throws
                // InvalidCastException if the returned COM object is not of that type.
                this.ocx.Font = (stdole.StdFont)AxHost.GetIFontFromFont(value);
            }
        }

        /// <summary>
        /// FontItalic, FontSize and FontUnderline each set one font attribute on the ActiveX
        /// object, while CtlFont replaces the whole font. Bold can only be read, through
        /// get_FontBold.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027080)]
        public virtual bool FontItalic
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontItalic", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FontItalic;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontItalic", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontItalic = value;
            }
        }

        /// <summary>
        /// Typed float, passed through unchanged. Any rounding to a supported size is left to the
        /// ActiveX object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027079)]
        public virtual float FontSize
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FontSize;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontSize = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027078)]
        public virtual bool FontUnderline
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontUnderline", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FontUnderline;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("FontUnderline", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontUnderline = value;
            }
        }

        /// <summary>
        /// Read-only window handle of the ActiveX object as a 32-bit int, hidden from the property
        /// grid. It is separate from the inherited Control.Handle.
        /// </summary>
        [DispId(1745027077)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [ComAliasName("System.Int32")]
        public virtual int hwnd
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("hwnd", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.hwnd;
            }
        }

        /// <summary>
        /// SelLength, SelStart and SelText are all forwarded unchanged. The two lengths are
        /// short-typed, so positions above 32767 cannot be expressed.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027076)]
        public virtual short SelLength
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelLength", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelLength;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelLength", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelLength = value;
            }
        }

        /// <summary>
        /// Short-typed position, forwarded without range checks.
        /// </summary>
        [DispId(1745027075)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual short SelStart
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelStart", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelStart;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelStart", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelStart = value;
            }
        }

        /// <summary>
        /// String forwarded in both directions with no conversion.
        /// </summary>
        [DispId(1745027074)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string SelText
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelText", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelText;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SelText", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelText = value;
            }
        }

        /// <summary>
        /// Reads and writes the ActiveX object's Text. The inherited Control.Text is a different
        /// member and is not kept in step with this one.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027073)]
        public virtual string CtlText
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlText", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Text;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlText", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Text = value;
            }
        }

        /// <summary>
        /// Forwards to the ActiveX CausesValidation flag, separate from the inherited
        /// Control.CausesValidation.
        /// </summary>
        [DispId(1745027072)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlCausesValidation
        {
            get
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlCausesValidation", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CausesValidation;
            }
            set
            {
                if (this.ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("CtlCausesValidation", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CausesValidation = value;
            }
        }

        /// <summary>
        /// Custom accessors store subscribers in a private delegate field instead of a
        /// compiler-generated one. MethodImplOptions.Synchronized makes each add or remove lock on
        /// this instance, so concurrent subscriptions do not lose updates.
        /// </summary>
        public event EventHandler AfterUpdate
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                // += combines delegates, so subscribing the same handler twice makes it run twice.
                // -= removes only its last occurrence.
                this.afterUpdateHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.afterUpdateHandler -= value;
            }
        }

        /// <summary>
        /// Follows the same pattern as AfterUpdate: a locked add and remove over
        /// beforeUpdateHandler, fired only by RaiseOnBeforeUpdate.
        /// </summary>
        public event EventHandler BeforeUpdate
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.beforeUpdateHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.beforeUpdateHandler -= value;
            }
        }

        /// <summary>
        /// Fires only through RaiseOnChange. It is unrelated to any inherited TextChanged event.
        /// </summary>
        public event EventHandler Change
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.changeHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.changeHandler -= value;
            }
        }

        /// <summary>
        /// Backed by exitFocusHandler. The inherited Control.Leave and LostFocus events are
        /// separate and are not raised by this wrapper.
        /// </summary>
        public event EventHandler ExitFocus
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.exitFocusHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.exitFocusHandler -= value;
            }
        }

        /// <summary>
        /// The Event suffix keeps this name apart from members that Control already defines;
        /// handlers here fire only from RaiseOnHideEvent.
        /// </summary>
        public event EventHandler HideEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.hideEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.hideEventHandler -= value;
            }
        }

        /// <summary>
        /// Separate from the inherited Control.KeyDown. Subscribers receive the ActiveX-specific
        /// argument object, not KeyEventArgs.
        /// </summary>
        public event __MultiColumnComBox_KeyDownEventHandler KeyDownEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.keyDownEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.keyDownEventHandler -= value;
            }
        }

        /// <summary>
        /// Separate from Control.KeyPress and carries the ActiveX-specific key-press argument type.
        /// </summary>
        public event __MultiColumnComBox_KeyPressEventHandler KeyPressEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.keyPressEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.keyPressEventHandler -= value;
            }
        }

        /// <summary>
        /// Separate from Control.KeyUp and typed with the ActiveX-specific argument class.
        /// </summary>
        public event __MultiColumnComBox_KeyUpEventHandler KeyUpEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.keyUpEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.keyUpEventHandler -= value;
            }
        }

        /// <summary>
        /// Uses a dedicated delegate type, so handlers receive the argument object that
        /// RaiseOnNotInList is given.
        /// </summary>
        public event __MultiColumnComBox_NotInListEventHandler NotInList
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.notInListHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.notInListHandler -= value;
            }
        }

        /// <summary>
        /// Separate from the inherited Control.Paint. Handlers get plain EventArgs, with no
        /// Graphics object.
        /// </summary>
        public event EventHandler PaintEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.paintEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.paintEventHandler -= value;
            }
        }

        /// <summary>
        /// Separate from the inherited Control.Resize, and fired only through RaiseOnResizeEvent.
        /// </summary>
        public event EventHandler ResizeEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.resizeEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.resizeEventHandler -= value;
            }
        }

        /// <summary>
        /// Backed by showEventHandler and fired only through RaiseOnShowEvent.
        /// </summary>
        public event EventHandler ShowEvent
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.showEventHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.showEventHandler -= value;
            }
        }

        /// <summary>
        /// Separate from the inherited Validating and Validated events. Handlers receive the
        /// ActiveX-specific validation argument object.
        /// </summary>
        public event __MultiColumnComBox_ValidateEventHandler Validate
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.validateHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.validateHandler -= value;
            }
        }

        public event EventHandler Z
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                this.zHandler += value;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                this.zHandler -= value;
            }
        }

        /// <summary>
        /// Forwarded with no arguments. Like every member here, it needs ocx to be set first.
        /// </summary>
        public virtual void DropDown()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DropDown", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DropDown();
        }

        /// <summary>
        /// show is passed by reference, so any value the ActiveX method stores in it is visible to
        /// the caller after the call returns.
        /// </summary>
        public virtual void ShowDropDown(ref short show)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ShowDropDown", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShowDropDown(ref show);
        }

        /// <summary>
        /// rowIndex is a short, so only rows up to 32767 can be addressed through this method. The
        /// result is an untyped object.
        /// </summary>
        public virtual object get_ItemData(short rowIndex)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("get_ItemData", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_ItemData(rowIndex);
        }

        /// <summary>
        /// Takes an int column number and returns whatever object the ActiveX object supplies,
        /// without conversion.
        /// </summary>
        public virtual object get_ValueOfColumn(int columnNbr)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("get_ValueOfColumn", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_ValueOfColumn(columnNbr);
        }

        /// <summary>
        /// Exposed as a method rather than a property, and read-only. There is no matching setter
        /// here.
        /// </summary>
        public virtual bool get_FontBold()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("get_FontBold", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_FontBold();
        }

        /// <summary>
        /// Read-only method returning the ActiveX flag as a bool.
        /// </summary>
        public virtual bool get_ColumnHeads()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("get_ColumnHeads", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_ColumnHeads();
        }

        /// <summary>
        /// Forwards straight to the ActiveX Clear. This wrapper keeps no copy of the list, so
        /// nothing else needs resetting.
        /// </summary>
        public virtual void Clear()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Clear", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Clear();
        }

        /// <summary>
        /// Short form that supplies only the menu. The other four parameters are filled in as
        /// omitted, so the ActiveX object applies its own defaults.
        /// </summary>
        public virtual void PopupMenu(object menu)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("PopupMenu", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // Type.Missing tells reflection that an optional parameter is omitted. The array holds
            // five entries, matching the five parameters of the full PopupMenu call.
            object[] arguments = new object[]
            {
                menu,
                Type.Missing,
                Type.Missing,
                Type.Missing,
                Type.Missing
            };
            // GetMethod by name alone needs exactly one PopupMenu on the interface type. With
            // overloads it would throw AmbiguousMatchException.
            MethodInfo method = typeof(MultiColumnActiveX._MultiColumnComBox).GetMethod("PopupMenu");
            // Any exception thrown by the ActiveX method arrives wrapped in a
            // TargetInvocationException, not as the original exception type.
            method.Invoke(this.ocx, arguments);
        }

        /// <summary>
        /// Full form called directly on the interface, with every argument passed as given.
        /// </summary>
        public virtual void PopupMenu(object menu, object flags, object x, object y, object defaultMenu)
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("PopupMenu", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PopupMenu(menu, flags, x, y, defaultMenu);
        }

        /// <summary>
        /// Declared virtual rather than override, so it hides Control.Refresh. A call through a
        /// Control reference runs the inherited method, while a call through this type refreshes
        /// the ActiveX object.
        /// </summary>
        public virtual void Refresh()
        {
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Refresh", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Refresh();
        }

        /// <summary>
        /// AxHost calls this to hook up events. It passes ocx as the event source, so it relies on
        /// AttachInterfaces having set ocx; with a null ocx the cookie constructor throws and the
        /// catch leaves cookie null.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxMultiColumnComBoxEventMulticaster(this);
                // Advises the multicaster on the connection point for the __MultiColumnComBox
                // event interface. The returned cookie is what later allows it to be disconnected.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(MultiColumnActiveX.__MultiColumnComBox));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Called by AxHost when events should be unhooked. If cookie was never set, calling
        /// Disconnect on it throws, and the catch discards that exception.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Runs once the COM object exists. If the cast to the interface fails, the exception is
        /// discarded and ocx stays null, so every member then throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the underlying COM object as object, and the cast selects the
                // typed interface that all forwarding calls use.
                this.ocx = (MultiColumnActiveX._MultiColumnComBox)GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Invokes subscribers with the sender and arguments unchanged. When nobody is subscribed,
        /// nothing happens.
        /// </summary>
        internal void RaiseOnAfterUpdate(object sender, EventArgs e)
        {
            if (this.afterUpdateHandler != null)
            {
                this.afterUpdateHandler(sender, e);
            }
        }

        /// <summary>
        /// Same null-checked forwarding as RaiseOnAfterUpdate, for beforeUpdateHandler.
        /// </summary>
        internal void RaiseOnBeforeUpdate(object sender, EventArgs e)
        {
            if (this.beforeUpdateHandler != null)
            {
                this.beforeUpdateHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires changeHandler only when at least one handler is attached.
        /// </summary>
        internal void RaiseOnChange(object sender, EventArgs e)
        {
            if (this.changeHandler != null)
            {
                this.changeHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires exitFocusHandler, or does nothing when it is null.
        /// </summary>
        internal void RaiseOnExitFocus(object sender, EventArgs e)
        {
            if (this.exitFocusHandler != null)
            {
                this.exitFocusHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires hideEventHandler with the arguments unchanged.
        /// </summary>
        internal void RaiseOnHideEvent(object sender, EventArgs e)
        {
            if (this.hideEventHandler != null)
            {
                this.hideEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Passes the typed key-down argument object through, so handlers see exactly the instance
        /// given to this method.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, __MultiColumnComBox_KeyDownEvent e)
        {
            if (this.keyDownEventHandler != null)
            {
                this.keyDownEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Forwards the key-press argument object as received.
        /// </summary>
        internal void RaiseOnKeyPressEvent(object sender, __MultiColumnComBox_KeyPressEvent e)
        {
            if (this.keyPressEventHandler != null)
            {
                this.keyPressEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Forwards the key-up argument object as received.
        /// </summary>
        internal void RaiseOnKeyUpEvent(object sender, __MultiColumnComBox_KeyUpEvent e)
        {
            if (this.keyUpEventHandler != null)
            {
                this.keyUpEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Hands the same argument instance to every subscriber in turn, so a change made by one
        /// handler is visible to the next.
        /// </summary>
        internal void RaiseOnNotInList(object sender, __MultiColumnComBox_NotInListEvent e)
        {
            if (this.notInListHandler != null)
            {
                this.notInListHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires paintEventHandler, or does nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnPaintEvent(object sender, EventArgs e)
        {
            if (this.paintEventHandler != null)
            {
                this.paintEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires resizeEventHandler, or does nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnResizeEvent(object sender, EventArgs e)
        {
            if (this.resizeEventHandler != null)
            {
                this.resizeEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Fires showEventHandler, or does nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnShowEvent(object sender, EventArgs e)
        {
            if (this.showEventHandler != null)
            {
                this.showEventHandler(sender, e);
            }
        }

        /// <summary>
        /// Shares one argument instance among all subscribers, so values set on it by earlier
        /// handlers are seen by later ones.
        /// </summary>
        internal void RaiseOnValidate(object sender, __MultiColumnComBox_ValidateEvent e)
        {
            if (this.validateHandler != null)
            {
                this.validateHandler(sender, e);
            }
        }

        /// <summary>
        /// Same null-checked forwarding as the other RaiseOn methods, applied to zHandler.
        /// </summary>
        internal void RaiseOnZ(object sender, EventArgs e)
        {
            if (this.zHandler != null)
            {
                this.zHandler(sender, e);
            }
        }
    }
}

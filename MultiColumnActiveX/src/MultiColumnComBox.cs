/*
 * Declares the .NET interop types for a COM ActiveX combo-box control, so managed code can create
 * it, call its dispatch members and receive its events. _MultiColumnComBox is the dual interface
 * for methods and properties. __MultiColumnComBox is the dispatch-only source interface that the
 * control calls back on. The delegates and __MultiColumnComBox_Event recast those callbacks as
 * .NET events, wired through __MultiColumnComBox_EventProvider. MultiColumnComBox joins members
 * and events under one interface, and its CoClass attribute lets `new MultiColumnComBox()` create
 * MultiColumnComBoxClass, whose extern members have no managed bodies. Types are matched to the
 * COM object by GUID, and members by DispId or vtable position, so any change here must still
 * agree with the control's registered type library.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MultiColumnActiveX;

/// <summary>
/// No InterfaceType attribute is given, so the runtime treats this interface as dual. Early-bound
/// calls go through vtable slots taken from declaration order, while late-bound calls use the
/// DispIds. Reordering, adding or removing members here would shift every later slot and call the
/// wrong method. MultiColumnComBox below carries the same GUID, so a cast to either one reaches the
/// same COM interface.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("101E35EB-8A8F-4B26-A471-98512D1261A1")]
public interface _MultiColumnComBox
{
    /// <summary>
    /// DispIds must match the control's type library; calls are dispatched by these numbers, not by
    /// name.
    /// </summary>
    [DispId(1610809384)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void DropDown();

    /// <summary>
    /// Passed by reference, so the control may write a new value back into Show.
    /// </summary>
    [DispId(1610809386)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ShowDropDown([In, Out] ref short Show);

    /// <summary>
    /// Returned as a VARIANT, so the result can be any boxed type or null depending on the column's
    /// content.
    /// </summary>
    [DispId(1745027099)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object get_ValueOfColumn([In] int ColumnNbr);

    /// <summary>
    /// Getter and setter share one DispId because COM treats them as one property with two
    /// accessors.
    /// </summary>
    [DispId(1745027085)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool get_FontBold();

    /// <summary>
    /// Taken by reference to match the property-put signature; the caller's variable may be
    /// overwritten.
    /// </summary>
    [DispId(1745027085)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void set_FontBold([In, Out] ref bool p0);

    /// <summary>
    /// Same pairing as FontBold: get_ColumnHeads and set_ColumnHeads are separate methods on one
    /// DispId, so C# code calls them by these names rather than as a property.
    /// </summary>
    [DispId(1745027084)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool get_ColumnHeads();

    /// <summary>
    /// The ref argument is copied back after the call, so the caller must pass a variable rather
    /// than a literal and may find its value changed.
    /// </summary>
    [DispId(1745027084)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void set_ColumnHeads([In, Out] ref bool p0);

    [DispId(1610809398)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Clear();

    /// <summary>
    /// Optional arguments left out are sent to the control as missing, letting it choose its own
    /// defaults.
    /// </summary>
    [DispId(1610809403)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void PopupMenu(
        [In]
        [MarshalAs(UnmanagedType.IDispatch)]
        object Menu,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? Flags,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? X,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? Y,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? DefaultMenu
    );

    [DispId(1610809404)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Refresh();

    /// <summary>
    /// From here on the members are C# properties, and the runtime maps each get and set accessor
    /// to the property-get and property-put of the single DispId on the attribute.
    /// </summary>
    [DispId(1073938432)]
    string fLogging { get; set; }

    [DispId(1073938436)]
    short ScreenWidth { get; set; }

    /// <summary>
    /// An object property travels as a VARIANT, so a read may yield any boxed type or null, and any
    /// value assigned is boxed into a VARIANT for the control.
    /// </summary>
    [DispId(1745027102)]
    object Value { get; set; }

    [DispId(1745027101)]
    short BoundColumn { get; set; }

    /// <summary>
    /// Set-only, so reading LicenseKey from C# does not compile; DataField, dataSource and CnStr
    /// below are set-only in the same way.
    /// </summary>
    [DispId(1745027100)]
    string LicenseKey { set; }

    /// <summary>
    /// Get-only, so assigning it does not compile; ListWidth, hwnd and Recordset are read-only in
    /// the same way.
    /// </summary>
    [DispId(1745027098)]
    int ColumnCount { get; }

    [DispId(1745027097)]
    string DataField { set; }

    [DispId(1745027096)]
    object dataSource { set; }

    /// <summary>
    /// Typed as ADODB.Recordset, and Font as stdole.StdFont, so the project must reference the ADO
    /// and OLE Automation interop assemblies for these members to compile.
    /// </summary>
    [DispId(1745027095)]
    ADODB.Recordset Recordset { get; }

    [DispId(1745027094)]
    string CnStr { set; }

    [DispId(1745027093)]
    short ListWidth { get; }

    [DispId(1745027092)]
    string RowSource { get; set; }

    [DispId(1745027091)]
    short ListRows { get; set; }

    [DispId(1745027090)]
    string ColumnWidths { get; set; }

    [DispId(1745027089)]
    bool AutoExpand { get; set; }

    [DispId(1745027088)]
    int RowHeight { get; set; }

    [DispId(1745027087)]
    uint BackColor { get; set; }

    [DispId(1745027086)]
    uint ForeColor { get; set; }

    [DispId(1745027083)]
    bool Enabled { get; set; }

    [DispId(1745027082)]
    mtbAppearance Appearance { get; set; }

    [DispId(1745027081)]
    stdole.StdFont Font { get; set; }

    [DispId(1745027080)]
    bool FontItalic { get; set; }

    [DispId(1745027079)]
    float FontSize { get; set; }

    [DispId(1745027078)]
    bool FontUnderline { get; set; }

    [DispId(1745027077)]
    int hwnd { get; }

    /// <summary>
    /// Declared short, so values held on the managed side cannot go above 32767; SelStart below has
    /// the same limit.
    /// </summary>
    [DispId(1745027076)]
    short SelLength { get; set; }

    [DispId(1745027075)]
    short SelStart { get; set; }

    [DispId(1745027074)]
    string SelText { get; set; }

    [DispId(1745027073)]
    string Text { get; set; }

    [DispId(1745027072)]
    bool CausesValidation { get; set; }

    /// <summary>
    /// Declared last, so under the dual layout it holds the final vtable slot, and a new member
    /// appended after it leaves every existing slot unchanged.
    /// </summary>
    [DispId(1745027103)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    object get_ItemData([In] short RowIndex);
}

/// <summary>
/// Event source interface: the control calls these members on a sink; the host does not call them.
/// </summary>
[ComImport]
[Guid("38B40856-BBF3-47FD-9827-F87E7887FCC4")]
[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
public interface __MultiColumnComBox
{
    /// <summary>
    /// PreserveSig keeps the raw COM signature, so a handler's failure produces no HRESULT for the
    /// control to check.
    /// </summary>
    [PreserveSig]
    [DispId(1)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void AfterUpdate();

    /// <summary>
    /// Each event method below follows AfterUpdate: PreserveSig plus a small fixed DispId, which
    /// the control passes to the sink's IDispatch::Invoke to pick the handler.
    /// </summary>
    [PreserveSig]
    [DispId(2)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void BeforeUpdate();

    [PreserveSig]
    [DispId(3)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Change();

    [PreserveSig]
    [DispId(4)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void ExitFocus();

    [PreserveSig]
    [DispId(5)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Hide();

    /// <summary>
    /// KeyCode and Shift are by reference, so a handler can change or zero them before the control
    /// acts on the key.
    /// </summary>
    [PreserveSig]
    [DispId(6)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void KeyDown([In, Out] ref short KeyCode, [In, Out] ref short Shift);

    /// <summary>
    /// As with KeyDown, the ref parameter is written back, so the control receives whatever
    /// KeyAscii value a handler leaves.
    /// </summary>
    [PreserveSig]
    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void KeyPress([In, Out] ref short KeyAscii);

    /// <summary>
    /// Same by-reference pair as KeyDown, with the same write-back rule.
    /// </summary>
    [PreserveSig]
    [DispId(8)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void KeyUp([In, Out] ref short KeyCode, [In, Out] ref short Shift);

    /// <summary>
    /// Newdata is a BSTR by reference; a handler may replace the text the control then uses.
    /// </summary>
    [PreserveSig]
    [DispId(9)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void NotInList(
        [In, Out]
        [MarshalAs(UnmanagedType.BStr)]
        ref string Newdata
    );

    [PreserveSig]
    [DispId(10)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Paint();

    [PreserveSig]
    [DispId(11)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Resize();

    [PreserveSig]
    [DispId(12)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Show();

    /// <summary>
    /// Setting Cancel to true in a handler tells the control to reject the pending change.
    /// </summary>
    [PreserveSig]
    [DispId(13)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Validate([In, Out] ref bool Cancel);

    /// <summary>
    /// Z takes no arguments, so raising it carries no data beyond DispId 14 itself.
    /// </summary>
    [PreserveSig]
    [DispId(14)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void Z();
}

/// <summary>
/// Hidden from COM; these delegates exist only to expose the source interface as .NET events.
/// </summary>
[ComVisible(false)]
public delegate void __MultiColumnComBox_AfterUpdateEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_BeforeUpdateEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_ChangeEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_ExitFocusEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_HideEventHandler();

/// <summary>
/// Parameters match the source method one for one, ref included, so a value set in a .NET handler
/// can reach the control.
/// </summary>
[ComVisible(false)]
public delegate void __MultiColumnComBox_KeyDownEventHandler(
    [In, Out]
    ref short KeyCode,
    [In, Out]
    ref short Shift
);

[ComVisible(false)]
public delegate void __MultiColumnComBox_KeyPressEventHandler(
    [In, Out]
    ref short KeyAscii
);

[ComVisible(false)]
public delegate void __MultiColumnComBox_KeyUpEventHandler(
    [In, Out]
    ref short KeyCode,
    [In, Out]
    ref short Shift
);

/// <summary>
/// Newdata stays a BSTR passed by reference, as in the source method, so a replaced string is
/// marshalled back.
/// </summary>
[ComVisible(false)]
public delegate void __MultiColumnComBox_NotInListEventHandler(
    [In, Out]
    [MarshalAs(UnmanagedType.BStr)]
    ref string Newdata
);

[ComVisible(false)]
public delegate void __MultiColumnComBox_PaintEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_ResizeEventHandler();

[ComVisible(false)]
public delegate void __MultiColumnComBox_ShowEventHandler();

/// <summary>
/// With several handlers attached, each one runs with the Cancel value the previous handler left,
/// because a ref argument is shared across the multicast invocation list; the value after the last
/// handler is the one returned.
/// </summary>
[ComVisible(false)]
public delegate void __MultiColumnComBox_ValidateEventHandler(
    [In, Out]
    ref bool Cancel
);

[ComVisible(false)]
public delegate void __MultiColumnComBox_ZEventHandler();

/// <summary>
/// The source interface as .NET events; the event provider connects each handler to the control's
/// connection point.
/// </summary>
[ComEventInterface(typeof(__MultiColumnComBox), typeof(__MultiColumnComBox_EventProvider))]
[TypeLibType(TypeLibTypeFlags.FHidden)]
[ComVisible(false)]
public interface __MultiColumnComBox_Event
{
    /// <summary>
    /// Each event pairs by name with the method of the same name on __MultiColumnComBox and uses
    /// the delegate that mirrors that method's signature.
    /// </summary>
    event __MultiColumnComBox_AfterUpdateEventHandler AfterUpdate;
    event __MultiColumnComBox_BeforeUpdateEventHandler BeforeUpdate;
    event __MultiColumnComBox_ChangeEventHandler Change;
    event __MultiColumnComBox_ExitFocusEventHandler ExitFocus;
    event __MultiColumnComBox_HideEventHandler Hide;
    event __MultiColumnComBox_KeyDownEventHandler KeyDown;
    event __MultiColumnComBox_KeyPressEventHandler KeyPress;
    event __MultiColumnComBox_KeyUpEventHandler KeyUp;
    /// <summary>
    /// NotInList handlers receive the text by reference and may replace it.
    /// </summary>
    event __MultiColumnComBox_NotInListEventHandler NotInList;
    event __MultiColumnComBox_PaintEventHandler Paint;
    event __MultiColumnComBox_ResizeEventHandler Resize;
    event __MultiColumnComBox_ShowEventHandler Show;
    event __MultiColumnComBox_ValidateEventHandler Validate;
    event __MultiColumnComBox_ZEventHandler Z;
}

/// <summary>
/// The coclass interface: the control's members and its events under one type.
/// </summary>
[ComImport]
[Guid("101E35EB-8A8F-4B26-A471-98512D1261A1")]
[CoClass(typeof(MultiColumnComBoxClass))]
public interface MultiColumnComBox : _MultiColumnComBox, __MultiColumnComBox_Event
{
}

/// <summary>
/// The source interface name ends in two null characters, which the ComSourceInterfaces list format
/// requires.
/// </summary>
[ClassInterface(ClassInterfaceType.None)]
[TypeLibType(TypeLibTypeFlags.FControl)]
[Guid("A59C2F91-E0DF-46C5-BC96-1502E940AE53")]
[ComSourceInterfaces("MultiColumnActiveX.__MultiColumnComBox\0\0")]
[ComImport]
public class MultiColumnComBoxClass : _MultiColumnComBox, MultiColumnComBox, __MultiColumnComBox_Event
{
    /// <summary>
    /// Each DispId here must equal the one on _MultiColumnComBox, since both describe the same
    /// dispatch member.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809384)]
    public virtual extern void DropDown();

    /// <summary>
    /// ShowDropDown passes Show by reference, so the caller must supply a variable and may find it
    /// changed after the call.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809386)]
    public virtual extern void ShowDropDown([In, Out] ref short Show);

    /// <summary>
    /// Returns whatever VARIANT the control produces for ColumnNbr; a null result unboxed straight
    /// to a value type, for example (int)result, throws NullReferenceException, so check the object
    /// before casting.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(1745027099)]
    public virtual extern object get_ValueOfColumn([In] int ColumnNbr);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1745027085)]
    public virtual extern bool get_FontBold();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1745027085)]
    public virtual extern void set_FontBold([In, Out] ref bool p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1745027084)]
    public virtual extern bool get_ColumnHeads();

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1745027084)]
    public virtual extern void set_ColumnHeads([In, Out] ref bool p0);

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809398)]
    public virtual extern void Clear();

    /// <summary>
    /// Menu is marshalled as an IDispatch pointer, so the object passed must expose IDispatch;
    /// Flags, X, Y and DefaultMenu go as VARIANTs.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809403)]
    public virtual extern void PopupMenu(
        [In]
        [MarshalAs(UnmanagedType.IDispatch)]
        object Menu,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? Flags,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? X,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? Y,
        [In]
        [Optional]
        [MarshalAs(UnmanagedType.Struct)]
        object? DefaultMenu
    );

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809404)]
    public virtual extern void Refresh();

    /// <summary>
    /// Extern properties have no managed body; each accessor call is forwarded to the COM object
    /// under the DispId shown.
    /// </summary>
    [DispId(1073938432)]
    public virtual extern string fLogging { get; set; }

    [DispId(1073938436)]
    public virtual extern short ScreenWidth { get; set; }

    [DispId(1745027102)]
    public virtual extern object Value { get; set; }

    [DispId(1745027101)]
    public virtual extern short BoundColumn { get; set; }

    /// <summary>
    /// Set-only, matching _MultiColumnComBox. The accessors on each member here must mirror the
    /// interface, or the class no longer implements it and fails to compile.
    /// </summary>
    [DispId(1745027100)]
    public virtual extern string LicenseKey { set; }

    [DispId(1745027098)]
    public virtual extern int ColumnCount { get; }

    [DispId(1745027097)]
    public virtual extern string DataField { set; }

    [DispId(1745027096)]
    public virtual extern object dataSource { set; }

    [DispId(1745027095)]
    public virtual extern ADODB.Recordset Recordset { get; }

    [DispId(1745027094)]
    public virtual extern string CnStr { set; }

    [DispId(1745027093)]
    public virtual extern short ListWidth { get; }

    [DispId(1745027092)]
    public virtual extern string RowSource { get; set; }

    [DispId(1745027091)]
    public virtual extern short ListRows { get; set; }

    [DispId(1745027090)]
    public virtual extern string ColumnWidths { get; set; }

    [DispId(1745027089)]
    public virtual extern bool AutoExpand { get; set; }

    [DispId(1745027088)]
    public virtual extern int RowHeight { get; set; }

    [DispId(1745027087)]
    public virtual extern uint BackColor { get; set; }

    [DispId(1745027086)]
    public virtual extern uint ForeColor { get; set; }

    [DispId(1745027083)]
    public virtual extern bool Enabled { get; set; }

    [DispId(1745027082)]
    public virtual extern mtbAppearance Appearance { get; set; }

    /// <summary>
    /// Font is a stdole.StdFont object, while FontItalic, FontSize and FontUnderline are separate
    /// scalar properties; FontBold is the only font member exposed through explicit get and set
    /// methods.
    /// </summary>
    [DispId(1745027081)]
    public virtual extern stdole.StdFont Font { get; set; }

    [DispId(1745027080)]
    public virtual extern bool FontItalic { get; set; }

    [DispId(1745027079)]
    public virtual extern float FontSize { get; set; }

    [DispId(1745027078)]
    public virtual extern bool FontUnderline { get; set; }

    [DispId(1745027077)]
    public virtual extern int hwnd { get; }

    [DispId(1745027076)]
    public virtual extern short SelLength { get; set; }

    [DispId(1745027075)]
    public virtual extern short SelStart { get; set; }

    [DispId(1745027074)]
    public virtual extern string SelText { get; set; }

    [DispId(1745027073)]
    public virtual extern string Text { get; set; }

    [DispId(1745027072)]
    public virtual extern bool CausesValidation { get; set; }

    /// <summary>
    /// Same VARIANT return as get_ValueOfColumn; RowIndex is a short, so row numbers above 32767
    /// cannot be passed.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: MarshalAs(UnmanagedType.Struct)]
    [DispId(1745027103)]
    public virtual extern object get_ItemData([In] short RowIndex);

    /// <summary>
    /// These events are extern and have no accessor bodies; the runtime supplies add and remove
    /// through __MultiColumnComBox_Event and the provider named on it.
    /// </summary>
    public virtual extern event __MultiColumnComBox_AfterUpdateEventHandler AfterUpdate;
    public virtual extern event __MultiColumnComBox_BeforeUpdateEventHandler BeforeUpdate;
    public virtual extern event __MultiColumnComBox_ChangeEventHandler Change;
    public virtual extern event __MultiColumnComBox_ExitFocusEventHandler ExitFocus;
    public virtual extern event __MultiColumnComBox_HideEventHandler Hide;
    public virtual extern event __MultiColumnComBox_KeyDownEventHandler KeyDown;
    public virtual extern event __MultiColumnComBox_KeyPressEventHandler KeyPress;
    public virtual extern event __MultiColumnComBox_KeyUpEventHandler KeyUp;
    public virtual extern event __MultiColumnComBox_NotInListEventHandler NotInList;
    public virtual extern event __MultiColumnComBox_PaintEventHandler Paint;
    public virtual extern event __MultiColumnComBox_ResizeEventHandler Resize;
    public virtual extern event __MultiColumnComBox_ShowEventHandler Show;
    public virtual extern event __MultiColumnComBox_ValidateEventHandler Validate;
    /// <summary>
    /// Z is the last of the fourteen events, one for each DispId from 1 to 14 on the source
    /// interface.
    /// </summary>
    public virtual extern event __MultiColumnComBox_ZEventHandler Z;
}

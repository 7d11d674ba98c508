using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MultiColumnActiveX;

[ComImport]
[TypeLibType(4304)]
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

    [DispId(1745027084)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    bool get_ColumnHeads();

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
}

/// <summary>
/// Event source interface: the control calls these members on a sink; the host does not call them.
/// </summary>
[ComImport]
[Guid("38B40856-BBF3-47FD-9827-F87E7887FCC4")]
[TypeLibType(4240)]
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

    [PreserveSig]
    [DispId(7)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void KeyPress([In, Out] ref short KeyAscii);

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

[ComVisible(false)]
public delegate void __MultiColumnComBox_ValidateEventHandler(
    [In, Out]
    ref bool Cancel
);

[ComVisible(false)]
public delegate void __MultiColumnComBox_ZEventHandler();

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

    [MethodImpl(MethodImplOptions.InternalCall)]
    [DispId(1610809386)]
    public virtual extern void ShowDropDown([In, Out] ref short Show);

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
}

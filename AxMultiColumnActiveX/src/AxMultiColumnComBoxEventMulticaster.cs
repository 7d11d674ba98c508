/*
 * Receives the control's COM events through its event interface and forwards each one to the
 * parent wrapper's matching Raise method, always passing the parent as sender. Parameterless
 * events get a new EventArgs. Events with ref parameters are wrapped in an args object, and after
 * the handlers return, the fields are copied back into the ref parameters. This way, changes made
 * by handlers reach the COM caller. The only shared state is the parent reference set in the
 * constructor.
 */
using System.Runtime.InteropServices;
namespace AxMultiColumnActiveX
{
    /// <summary>
    ///MultiColumnActiveX Event multicaster implementation for the control
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxMultiColumnComBoxEventMulticaster : MultiColumnActiveX.__MultiColumnComBox
    {
        /// <summary> 
        /// The parent control
        /// </summary>			
        private AxMultiColumnComBox parent;

        /// <summary>
        /// constructor
        /// </summary>
        /// <param name="parent">The parent control</param>
        public AxMultiColumnComBoxEventMulticaster(AxMultiColumnComBox parent)
        {
            // Every event method dereferences this reference, so it must be non-null before the
            // control fires any event.
            this.parent = parent;
        }

        public virtual void AfterUpdate()
        {
            // Sender is the parent wrapper, not this multicaster, so handlers see the control they
            // subscribed to.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnAfterUpdate(parent,e);
        }
        public virtual void BeforeUpdate()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnBeforeUpdate(parent,e);
        }
        public virtual void Change()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnChange(parent,e);
        }
        public virtual void ExitFocus()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnExitFocus(parent,e);
        }
        public virtual void Hide()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnHideEvent(parent,e);
        }
        public virtual void KeyDown(ref short keyCode,ref short shift)
        {
            __MultiColumnComBox_KeyDownEvent e = new __MultiColumnComBox_KeyDownEvent(keyCode,shift);
            parent.RaiseOnKeyDownEvent(parent,e);
            // Copying back after the Raise call makes whatever a handler assigned to e.keyCode or
            // e.shift the value the control receives.
            keyCode = e.keyCode;
            shift = e.shift;
        }
        public virtual void KeyPress(ref short keyAscii)
        {
            __MultiColumnComBox_KeyPressEvent e = new __MultiColumnComBox_KeyPressEvent(keyAscii);
            parent.RaiseOnKeyPressEvent(parent,e);
            // A handler's replacement for e.keyAscii is returned to the control through the ref
            // parameter.
            keyAscii = e.keyAscii;
        }
        public virtual void KeyUp(ref short keyCode,ref short shift)
        {
            __MultiColumnComBox_KeyUpEvent e = new __MultiColumnComBox_KeyUpEvent(keyCode,shift);
            parent.RaiseOnKeyUpEvent(parent,e);
            keyCode = e.keyCode;
            shift = e.shift;
        }
        public virtual void NotInList(ref string newdata)
        {
            __MultiColumnComBox_NotInListEvent e = new __MultiColumnComBox_NotInListEvent(newdata);
            parent.RaiseOnNotInList(parent,e);
            // The possibly edited newdata string flows back to the control after all handlers run.
            newdata = e.newdata;
        }
        public virtual void Paint()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnPaintEvent(parent,e);
        }
        public virtual void Resize()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnResizeEvent(parent,e);
        }
        public virtual void Show()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnShowEvent(parent,e);
        }
        public virtual void Validate(ref bool cancel)
        {
            __MultiColumnComBox_ValidateEvent e = new __MultiColumnComBox_ValidateEvent(cancel);
            parent.RaiseOnValidate(parent,e);
            // A handler that sets e.cancel to true returns true to the control through this ref
            // parameter.
            cancel = e.cancel;
        }
        public virtual void Z()
        {
            System.EventArgs e = new System.EventArgs();
            // Forwarded the same way as the other parameterless events, with the parent as sender.
            parent.RaiseOnZ(parent,e);
        }
    }
}

/*
 * Receives the events of the __MultiColumnComBox COM interface and forwards each one to a matching
 * delegate field. Each event method checks its own field and calls the delegate only when one is
 * assigned, so events with no handler do nothing. Because ClassInterfaceType.None is set, no class
 * interface is generated for COM, so callers reach this class only through the interfaces it
 * implements. FHidden marks the type as hidden in type library browsers. The constructor is
 * internal, so only code in the same assembly can create a sink; the class itself only sets
 * m_dwCookie to zero.
 */
namespace MultiColumnActiveX {
    using System.Runtime.InteropServices;
    
    // =================================================================================================
    //	__MultiColumnComBox_SinkHelper 
    // =================================================================================================
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __MultiColumnComBox_SinkHelper : __MultiColumnComBox {
        // =================================================================================================
        //  Member variables
        // =================================================================================================
        public int m_dwCookie;
        
        /// <summary>
        /// Each handler field holds one delegate, which may be multicast, and the matching event
        /// method calls whatever is stored there at the moment the event arrives.
        /// </summary>
        public __MultiColumnComBox_AfterUpdateEventHandler m_AfterUpdateDelegate;
        
        public __MultiColumnComBox_BeforeUpdateEventHandler m_BeforeUpdateDelegate;
        
        public __MultiColumnComBox_ChangeEventHandler m_ChangeDelegate;
        
        public __MultiColumnComBox_ExitFocusEventHandler m_ExitFocusDelegate;
        
        public __MultiColumnComBox_HideEventHandler m_HideDelegate;
        
        public __MultiColumnComBox_KeyDownEventHandler m_KeyDownDelegate;
        
        public __MultiColumnComBox_KeyPressEventHandler m_KeyPressDelegate;
        
        public __MultiColumnComBox_KeyUpEventHandler m_KeyUpDelegate;
        
        public __MultiColumnComBox_NotInListEventHandler m_NotInListDelegate;
        
        public __MultiColumnComBox_PaintEventHandler m_PaintDelegate;
        
        public __MultiColumnComBox_ResizeEventHandler m_ResizeDelegate;
        
        public __MultiColumnComBox_ShowEventHandler m_ShowDelegate;
        
        public __MultiColumnComBox_ValidateEventHandler m_ValidateDelegate;
        
        public __MultiColumnComBox_ZEventHandler m_ZDelegate;

        // =================================================================================================
        //  Constructor
        // =================================================================================================
        internal __MultiColumnComBox_SinkHelper() {
            // Starts with a zero cookie and no handlers, so an event that arrives before any
            // handler is assigned does nothing.
            this.m_dwCookie = 0;
            this.m_AfterUpdateDelegate = null;
            this.m_BeforeUpdateDelegate = null;
            this.m_ChangeDelegate = null;
            this.m_ExitFocusDelegate = null;
            this.m_HideDelegate = null;
            this.m_KeyDownDelegate = null;
            this.m_KeyPressDelegate = null;
            this.m_KeyUpDelegate = null;
            this.m_NotInListDelegate = null;
            this.m_PaintDelegate = null;
            this.m_ResizeDelegate = null;
            this.m_ShowDelegate = null;
            this.m_ValidateDelegate = null;
            this.m_ZDelegate = null;
        }
        
        // =================================================================================================
        //  Member function
        // =================================================================================================
        public void AfterUpdate() {
            // The null check keeps an event with no handler from throwing a
            // NullReferenceException; every event method below uses the same guard.
            if (this.m_AfterUpdateDelegate != null) {
                this.m_AfterUpdateDelegate();
            }
        }
        
        public void BeforeUpdate() {
            if (this.m_BeforeUpdateDelegate != null) {
                this.m_BeforeUpdateDelegate();
            }
        }
        
        public void Change() {
            if (this.m_ChangeDelegate != null) {
                this.m_ChangeDelegate();
            }
        }
        
        public void ExitFocus() {
            if (this.m_ExitFocusDelegate != null) {
                this.m_ExitFocusDelegate();
            }
        }
        
        public void Hide() {
            if (this.m_HideDelegate != null) {
                this.m_HideDelegate();
            }
        }
        
        /// <summary>
        /// The handler receives keyCode and shift by reference, so any change it makes is passed
        /// back to the caller; with no handler, both values come back unchanged. KeyUp forwards its
        /// arguments in the same way.
        /// </summary>
        public void KeyDown(ref short keyCode, ref short shift) {
            if (this.m_KeyDownDelegate != null) {
                this.m_KeyDownDelegate(ref keyCode, ref shift);
            }
        }
        
        /// <summary>
        /// keyAscii is passed by reference, so a handler can replace the key code that the caller
        /// sees after the event returns.
        /// </summary>
        public void KeyPress(ref short keyAscii) {
            if (this.m_KeyPressDelegate != null) {
                this.m_KeyPressDelegate(ref keyAscii);
            }
        }
        
        public void KeyUp(ref short keyCode, ref short shift) {
            if (this.m_KeyUpDelegate != null) {
                this.m_KeyUpDelegate(ref keyCode, ref shift);
            }
        }
        
        /// <summary>
        /// newData is passed by reference, so the handler can rewrite the text that the caller
        /// reads afterward.
        /// </summary>
        public void NotInList(ref string newData) {
            if (this.m_NotInListDelegate != null) {
                this.m_NotInListDelegate(ref newData);
            }
        }
        
        public void Paint() {
            if (this.m_PaintDelegate != null) {
                this.m_PaintDelegate();
            }
        }
        
        public void Resize() {
            if (this.m_ResizeDelegate != null) {
                this.m_ResizeDelegate();
            }
        }
        
        public void Show() {
            if (this.m_ShowDelegate != null) {
                this.m_ShowDelegate();
            }
        }
        
        /// <summary>
        /// cancel is passed by reference, so whatever value the handler leaves in it, for example
        /// true, is what the caller reads when the event returns; with no handler it keeps its
        /// incoming value.
        /// </summary>
        public void Validate(ref bool cancel) {
            if (this.m_ValidateDelegate != null) {
                this.m_ValidateDelegate(ref cancel);
            }
        }
        
        /// <summary>
        /// Z takes no arguments and forwards the same way as Paint, Resize and Show.
        /// </summary>
        public void Z() {
            if (this.m_ZDelegate != null) {
                this.m_ZDelegate();
            }
        }
    }
}

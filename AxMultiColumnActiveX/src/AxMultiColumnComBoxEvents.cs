/*
 * Argument classes and handler delegates for the control events whose values travel by reference.
 * The multicaster builds each argument object from the control's values and raises the wrapper
 * event with it. It then copies the public fields back into its ref parameters, so a handler
 * changes what the control receives by assigning a field.
 */
namespace AxMultiColumnActiveX
{
    /// <summary>
    /// Event arguments of the control's events that carry by-reference values: the multicaster
    /// builds them from the control's values and hands back what the handlers leave in the fields.
    /// </summary>
    public class __MultiColumnComBox_KeyDownEvent
    {
        /// <summary>
        /// Both fields go back to the control after the handlers run; the wrapper test sets keyCode
        /// to 0 for Q and expects that letter never to reach the text.
        /// </summary>
        public short keyCode;
        public short shift;

        public __MultiColumnComBox_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    public class __MultiColumnComBox_KeyPressEvent
    {
        public short keyAscii;

        public __MultiColumnComBox_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }

    public class __MultiColumnComBox_KeyUpEvent
    {
        public short keyCode;
        public short shift;

        public __MultiColumnComBox_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    public class __MultiColumnComBox_NotInListEvent
    {
        public string newdata;

        public __MultiColumnComBox_NotInListEvent(string newdata)
        {
            this.newdata = newdata;
        }
    }

    public class __MultiColumnComBox_ValidateEvent
    {
        public bool cancel;

        public __MultiColumnComBox_ValidateEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }

    /// <summary>
    /// Unlike the control's own delegates, these take a sender, which the multicaster sets to the
    /// wrapper, and an argument object in place of ref parameters.
    /// </summary>
    public delegate void __MultiColumnComBox_KeyDownEventHandler(object sender, __MultiColumnComBox_KeyDownEvent e);

    public delegate void __MultiColumnComBox_KeyPressEventHandler(object sender, __MultiColumnComBox_KeyPressEvent e);

    public delegate void __MultiColumnComBox_KeyUpEventHandler(object sender, __MultiColumnComBox_KeyUpEvent e);

    public delegate void __MultiColumnComBox_NotInListEventHandler(object sender, __MultiColumnComBox_NotInListEvent e);

    public delegate void __MultiColumnComBox_ValidateEventHandler(object sender, __MultiColumnComBox_ValidateEvent e);
}

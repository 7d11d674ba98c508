// Stand-in for the ActiveX container (System.Windows.Forms.AxHost): Mono's own makes no handle off
// Windows, and there is no COM to create a control from its CLSID. It sits in the wrapper's
// namespace, so AxMultiColumnComBox : AxHost binds to it, and it hosts the loaded .NET class whose
// [Guid] is the CLSID (the control stand-in) as its child control.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace AxMultiColumnActiveX
{
    public class AxHost : Control, ISupportInitialize
    {
        private readonly Guid clsid;
        private Control ocx;

        public AxHost(string clsid)
        {
            this.clsid = new Guid(clsid);
            SetStyle(ControlStyles.Selectable, false);
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            CreateOcx();
        }

        protected override void CreateHandle()
        {
            CreateOcx();
            base.CreateHandle();
        }

        /// <summary>
        /// Creates the control once, at EndInit or when the handle is made, then attaches the
        /// interfaces and the event sink as the real container does.
        /// </summary>
        private void CreateOcx()
        {
            if (ocx != null)
            {
                return;
            }
            Type type = AppDomain.CurrentDomain.GetAssemblies().SelectMany(assembly => assembly.GetTypes())
                .First(t => t.IsClass && !t.IsImport && t.IsDefined(typeof(GuidAttribute), false) && t.GUID == clsid);
            ocx = (Control)Activator.CreateInstance(type);
            ocx.Dock = DockStyle.Fill;
            Controls.Add(ocx);
            AttachInterfaces();
            CreateSink();
        }

        public object GetOcx()
        {
            return ocx;
        }

        protected virtual void AttachInterfaces()
        {
        }

        protected virtual void CreateSink()
        {
        }

        protected virtual void DetachSink()
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                DetachSink();
            }
            base.Dispose(disposing);
        }

        public static Color GetColorFromOleColor(uint color)
        {
            return ColorTranslator.FromOle((int)color);
        }

        public static uint GetOleColorFromColor(Color color)
        {
            return (uint)ColorTranslator.ToOle(color);
        }

        public static Font GetFontFromIFont(object font)
        {
            var oleFont = (stdole.Font)font;
            FontStyle style = (oleFont.Bold ? FontStyle.Bold : 0) | (oleFont.Italic ? FontStyle.Italic : 0)
                | (oleFont.Underline ? FontStyle.Underline : 0) | (oleFont.Strikethrough ? FontStyle.Strikeout : 0);
            return new Font(oleFont.Name, (float)oleFont.Size, style);
        }

        public static object GetIFontFromFont(Font font)
        {
            return new OleFont
            {
                Name = font.Name,
                Size = (decimal)font.SizeInPoints,
                Bold = font.Bold,
                Italic = font.Italic,
                Underline = font.Underline,
                Strikethrough = font.Strikeout,
                Weight = (short)(font.Bold ? 700 : 400),
                Charset = font.GdiCharSet,
            };
        }

        [AttributeUsage(AttributeTargets.Class)]
        public sealed class ClsidAttribute : Attribute
        {
            public ClsidAttribute(string clsid)
            {
                Value = clsid;
            }

            public string Value { get; }
        }

        public enum ActiveXInvokeKind
        {
            MethodInvoke,
            PropertyGet,
            PropertySet,
        }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base($"{kind} of {name}: no ActiveX control is attached.")
            {
            }
        }

        /// <summary>
        /// Advises the sink on the source's connection point for the event interface.
        /// </summary>
        public class ConnectionPointCookie
        {
            private readonly IConnectionPoint connectionPoint;
            private readonly int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                Guid iid = eventInterface.GUID;
                ((IConnectionPointContainer)source).FindConnectionPoint(ref iid, out connectionPoint);
                connectionPoint.Advise(sink, out cookie);
            }

            public void Disconnect()
            {
                connectionPoint.Unadvise(cookie);
            }
        }
    }

    /// <summary>
    /// Stands in for OLE's font object: the stdole.StdFont that GetIFontFromFont returns.
    /// </summary>
    public class OleFont : stdole.StdFont
    {
        public string Name { get; set; }
        public decimal Size { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        public bool Strikethrough { get; set; }
        public short Weight { get; set; }
        public short Charset { get; set; }

        public event stdole.FontEvents_FontChangedEventHandler FontChanged;
    }
}

// Stand-in for System.Windows.Forms.AxHost as the AxEvreVan wrappers use it. Mono's AxHost hosts no
// ActiveX control, so this one creates the managed implementation of the shell control registered
// under the wrapper's CLSID (a class of this assembly with that Guid), shows it when it is a control,
// and calls the wrapper's AttachInterfaces and CreateSink.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace AxEvreVan
{
    public abstract class AxHost : UserControl, ISupportInitialize
    {
        private readonly object instance;

        protected AxHost(string clsid)
        {
            Guid id = new Guid(clsid);
            Type impl = typeof(AxHost).Assembly.GetTypes().FirstOrDefault(t => t.IsClass && !t.IsAbstract && t.IsDefined(typeof(System.Runtime.InteropServices.GuidAttribute), false) && t.GUID == id);
            if (impl == null) return; // no control behind this CLSID: the wrapper's members throw InvalidActiveXStateException
            instance = Activator.CreateInstance(impl);
            Control control = instance as Control;
            if (control != null)
            {
                control.Dock = DockStyle.Fill;
                Controls.Add(control);
            }
            else
            {
                Visible = false; // a dialog: nothing to show until it is called
            }
            AttachInterfaces();
            CreateSink();
        }

        // What the designer code sets.
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public ContainerControl ContainingControl { get; set; }

        public void BeginInit() { }

        public void EndInit() { }

        // What the wrappers call.
        protected object GetOcx() { return instance; }

        protected virtual void AttachInterfaces() { }

        protected virtual void CreateSink() { }

        protected virtual void DetachSink() { }

        protected delegate void AboutBoxDelegate();

        protected void SetAboutBoxDelegate(AboutBoxDelegate d) { } // the About verb is a designer's; AboutBox itself works

        protected override void Dispose(bool disposing)
        {
            if (disposing && instance != null) DetachSink();
            base.Dispose(disposing);
        }

        protected static Font GetFontFromIFont(object font)
        {
            return font == null ? null : ((OleFont)font).Font;
        }

        protected static object GetIFontFromFont(Font font)
        {
            return font == null ? null : new OleFont(font);
        }

        private sealed class OleFont : stdole.StdFont
        {
            public readonly Font Font;
            public OleFont(Font font) { Font = font; }
        }

        [AttributeUsage(AttributeTargets.Class, Inherited = false)]
        public sealed class ClsidAttribute : Attribute
        {
            private readonly string val;
            public ClsidAttribute(string clsid) { val = clsid; }
            public string Value { get { return val; } }
        }

        public enum ActiveXInvokeKind { MethodInvoke, PropertyGet, PropertySet }

        public class InvalidActiveXStateException : Exception
        {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base(kind + " " + name + ": the control is not created (no implementation registered for its CLSID)") { }
        }

        /// <summary>
        /// Connects a wrapper's multicaster to the control: the control calls the sink's event
        /// interface methods until Disconnect.
        /// </summary>
        public class ConnectionPointCookie
        {
            private readonly EvreVanShell.IEventSource source;
            private readonly object sink;

            public ConnectionPointCookie(object source, object sink, Type eventInterface)
            {
                if (!eventInterface.IsInstanceOfType(sink)) throw new InvalidCastException(sink.GetType() + " does not implement " + eventInterface);
                this.source = (EvreVanShell.IEventSource)source;
                this.sink = sink;
                this.source.Advise(sink);
            }

            public void Disconnect() { source.Unadvise(sink); }
        }
    }
}

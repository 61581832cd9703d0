// Stand-in for System.Windows.Forms.AxHost, whose ActiveX hosting Mono does not have (its
// CreateHandle throws NotSupportedException). Inside namespace AxFormula the name AxHost binds to
// this class, so the AxFormula wrapper runs on it unchanged. When its handle is created it makes
// the control object whose class carries the CLSID, then calls AttachInterfaces and CreateSink as
// the real host does; DetachSink runs when it is disposed.
namespace AxFormula {
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
    using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;

    public abstract class AxHost : Control, ISupportInitialize {
        private readonly Guid clsid;
        private object instance;

        protected AxHost(string clsid) {
            this.clsid = new Guid(clsid);
        }

        /// <summary>
        /// The control's saved state; the designer may hand it Nothing.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        public delegate void AboutBoxDelegate();

        /// <summary>
        /// The real host keeps it for its own About box command, which nothing here calls.
        /// </summary>
        protected void SetAboutBoxDelegate(AboutBoxDelegate d) {
        }

        public void BeginInit() {
        }

        public void EndInit() {
        }

        protected object GetOcx() {
            return instance;
        }

        protected virtual void AttachInterfaces() {
        }

        protected virtual void CreateSink() {
        }

        protected virtual void DetachSink() {
        }

        protected override void OnHandleCreated(EventArgs e) {
            base.OnHandleCreated(e);
            if (instance != null)
                return;
            instance = CreateInstance(clsid);
            AttachInterfaces();
            CreateSink();
        }

        protected override void Dispose(bool disposing) {
            if (disposing && instance != null) {
                DetachSink();
                instance = null;
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Mono has no COM registry: the control object is the loaded managed class that carries the
        /// CLSID, other than an imported COM class. Null when there is none.
        /// </summary>
        private static object CreateInstance(Guid clsid) {
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies()) {
                if (assembly.IsDynamic)
                    continue;
                foreach (Type type in assembly.GetExportedTypes()) {
                    if (type.IsClass && !type.IsAbstract && !type.IsImport
                            && type.IsDefined(typeof(GuidAttribute), false) && type.GUID == clsid)
                        return Activator.CreateInstance(type);
                }
            }
            return null;
        }

        public enum ActiveXInvokeKind {
            MethodInvoke,
            PropertyGet,
            PropertySet
        }

        public class InvalidActiveXStateException : Exception {
            public InvalidActiveXStateException(string name, ActiveXInvokeKind kind)
                : base(name + " (" + kind + "): no ActiveX control is attached.") {
            }
        }

        /// <summary>
        /// Connects a sink to the source's connection point for the event interface.
        /// </summary>
        public class ConnectionPointCookie {
            private IConnectionPoint connectionPoint;
            private readonly int cookie;

            public ConnectionPointCookie(object source, object sink, Type eventInterface) {
                Guid riid = eventInterface.GUID;
                ((IConnectionPointContainer)source).FindConnectionPoint(ref riid, out connectionPoint);
                connectionPoint.Advise(sink, out cookie);
            }

            public void Disconnect() {
                if (connectionPoint == null)
                    return;
                connectionPoint.Unadvise(cookie);
                connectionPoint = null;
            }
        }
    }
}

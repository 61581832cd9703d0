/*
 * Wraps an ActiveX control with a fixed CLSID as a Windows Forms AxHost, so .NET code can set its
 * port and line settings such as BaudRate, Parity and CommPort, read its data and result codes,
 * call its methods and receive its events. AxHost creates the COM object, AttachInterfaces caches
 * it in ocx as _DCyvotix32, and CreateSink connects an AxFormulaEventMulticaster to the control's
 * event source. Every property and method forwards straight to ocx and throws
 * InvalidActiveXStateException while ocx is null, so nothing works until the control has been
 * created. Events come back through the multicaster, which wraps their arguments in small classes
 * and raises them on the AxFormula instance.
 */
namespace AxFormula {
    using System;
    using System.Reflection;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using Formula;


    /// <summary>
    /// DefaultEvent makes a designer double-click add an ErrorEvent handler. The CLSID in
    /// ClsidAttribute and the string passed to the base constructor name the same control and have
    /// to be changed together.
    /// </summary>
    [DefaultEvent("ErrorEvent")]
    [DesignTimeVisible(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{bfb6440b-8d5a-11cf-b0e7-02608c3c80ed}")]
    public class AxFormula : AxHost {
        /// <summary>
        /// The base constructor takes the CLSID without braces; AxHost uses it to create the COM
        /// object when the control's handle is created, not here.
        /// </summary>
        public AxFormula() : 
                base("bfb6440b-8d5a-11cf-b0e7-02608c3c80ed") {
            // Registers AboutBox so AxHost can show the control's about box from its own about-box
            // handling; that call still throws if ocx has not been attached yet.
            SetAboutBoxDelegate(new AboutBoxDelegate(this.AboutBox));
        }
        
        /// <summary>
        /// Typed view of the live COM object, set only by AttachInterfaces; while it is null every
        /// forwarding member below throws InvalidActiveXStateException.
        /// </summary>
        private _DCyvotix32 ocx;
        
        /// <summary>
        /// Sink object handed to the control; it turns COM event calls into calls on this
        /// instance's Raise methods.
        /// </summary>
        private AxFormulaEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Handle for the event connection made in CreateSink; DetachSink uses it to disconnect.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// Each property follows one pattern: check ocx, then read or write the control's property
        /// of the same name. Hidden serialization keeps the designer from writing these values into
        /// generated code, which matters because the getters throw when no control exists.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual BaudRateConstant BaudRate {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BaudRate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BaudRate;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("BaudRate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BaudRate = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual ByteSizeConstant ByteSize {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ByteSize", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ByteSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ByteSize", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ByteSize = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual ParityConstant Parity {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Parity", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Parity;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Parity", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Parity = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual CommPortConstant CommPort {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CommPort", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CommPort;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CommPort", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CommPort = value;
            }
        }
        
        /// <summary>
        /// Sleep and AckTimeout are 16-bit values handed through unchanged; any range check happens
        /// inside the control, not here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual short Sleep {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Sleep", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Sleep;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("Sleep", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Sleep = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(6)]
        public virtual short AckTimeout {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AckTimeout", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AckTimeout;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("AckTimeout", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AckTimeout = value;
            }
        }
        
        /// <summary>
        /// Exposed as CtlState but backed by the control's State member, so a search for State on
        /// this class will not find it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(7)]
        public virtual int CtlState {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlState", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.State;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("CtlState", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.State = value;
            }
        }
        
        /// <summary>
        /// ResultCode and ResultCodeExtended are writable here as well as readable; the value set
        /// goes straight to the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(8)]
        public virtual int ResultCode {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResultCode", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResultCode;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResultCode", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResultCode = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(9)]
        public virtual int ResultCodeExtended {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResultCodeExtended", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ResultCodeExtended;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ResultCodeExtended", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ResultCodeExtended = value;
            }
        }
        
        /// <summary>
        /// DeviceData and ScanData pass strings both ways without copying or checking, so null or
        /// empty values reach the control as given.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(10)]
        public virtual string DeviceData {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeviceData", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DeviceData;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DeviceData", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DeviceData = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(11)]
        public virtual string ScanData {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScanData", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScanData;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ScanData", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScanData = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(12)]
        public virtual string ControlObjectDescription {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectDescription", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ControlObjectDescription;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectDescription", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ControlObjectDescription = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(13)]
        public virtual int ControlObjectVersion {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectVersion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ControlObjectVersion;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ControlObjectVersion", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ControlObjectVersion = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(14)]
        public virtual string ServiceObjectDescription {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ServiceObjectDescription", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ServiceObjectDescription;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ServiceObjectDescription", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ServiceObjectDescription = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(15)]
        public virtual int ServiceObjectVersion {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ServiceObjectVersion", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ServiceObjectVersion;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ServiceObjectVersion", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ServiceObjectVersion = value;
            }
        }
        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(16)]
        public virtual bool DataEventEnabled {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DataEventEnabled", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DataEventEnabled;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("DataEventEnabled", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DataEventEnabled = value;
            }
        }
        
        /// <summary>
        /// The DispId jumps from 16 to 26 here; each id ties the property to a specific dispatch
        /// id, so the numbers must match the control and cannot be renumbered in order.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(26)]
        public virtual USBConstant ConnectionType {
            get {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ConnectionType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ConnectionType;
            }
            set {
                if ((this.ocx == null)) {
                    throw new AxHost.InvalidActiveXStateException("ConnectionType", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ConnectionType = value;
            }
        }
        
        /// <summary>
        /// These four events are raised only through the Raise methods below, which the multicaster
        /// calls when the control fires the matching COM event.
        /// </summary>
        public event _DCyvotix32Events_ErrorEventEventHandler ErrorEvent;
        
        public event _DCyvotix32Events_DataEventEventHandler DataEvent;
        
        public event _DCyvotix32Events_OutputCompleteEventEventHandler OutputCompleteEvent;
        
        public event _DCyvotix32Events_StatusUpdateEventEventHandler StatusUpdateEvent;
        
        /// <summary>
        /// Open and Close return the control's int status unchanged; this wrapper does not
        /// interpret it.
        /// </summary>
        public virtual int Open() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Open", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Open();
        }
        
        public virtual int Close() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Close", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Close();
        }
        
        /// <summary>
        /// fileName is passed to the control as is; the wrapper does no path or null check.
        /// </summary>
        public virtual int HexWrite(string fileName) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("HexWrite", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.HexWrite(fileName);
        }
        
        /// <summary>
        /// Calls the control's method through reflection with System.Reflection.Missing.Value as
        /// its single argument, so the argument reaches the control as omitted rather than as null.
        /// </summary>
        public virtual object get_Satellites() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Satellites", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            // Assumes _DCyvotix32 declares exactly one method with this name. A second overload
            // would make GetMethod throw AmbiguousMatchException.
            MethodInfo m = typeof(_DCyvotix32).GetMethod("get_Satellites");
            return m.Invoke(this.ocx, paramsArray);
        }
        
        /// <summary>
        /// With an index the typed interface method is called directly, with no reflection.
        /// </summary>
        public virtual object get_Satellites(object index) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Satellites", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Satellites(index);
        }
        
        /// <summary>
        /// Same omitted-argument route as the parameterless get_Satellites, against get_Terminals.
        /// </summary>
        public virtual object get_Terminals() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Terminals", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            // The array from the previous step holds one Missing.Value, so the method found here
            // has to take exactly one parameter or Invoke throws a parameter-count error.
            MethodInfo m = typeof(_DCyvotix32).GetMethod("get_Terminals");
            return m.Invoke(this.ocx, paramsArray);
        }
        
        public virtual object get_Terminals(object index) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("get_Terminals", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.get_Terminals(index);
        }
        
        /// <summary>
        /// Action takes and returns nothing; any failure shows up only as an exception from the COM
        /// call.
        /// </summary>
        public virtual void Action() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Action", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Action();
        }
        
        /// <summary>
        /// Invokes Load with its path argument marked as omitted; the result comes back boxed and
        /// is unboxed to int, which throws InvalidCastException if it is not a boxed int.
        /// </summary>
        public virtual int Load() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Load", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            MethodInfo m = typeof(_DCyvotix32).GetMethod("Load");
            return (int)m.Invoke(this.ocx, paramsArray);
        }
        
        /// <summary>
        /// Passes path through as an object, so the control decides how to treat strings, null or
        /// other types.
        /// </summary>
        public virtual int Load(object path) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Load", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Load(path);
        }
        
        /// <summary>
        /// Mirrors the parameterless Load: path is sent as omitted and the boxed result is unboxed
        /// to int.
        /// </summary>
        public virtual int Save() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Save", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object[] paramsArray = new object[] {
                    System.Reflection.Missing.Value};
            MethodInfo m = typeof(_DCyvotix32).GetMethod("Save");
            return (int)m.Invoke(this.ocx, paramsArray);
        }
        
        public virtual int Save(object path) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("Save", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.Save(path);
        }
        
        /// <summary>
        /// iD is a 16-bit value forwarded unchanged; the bool result comes from the control.
        /// </summary>
        public virtual bool FindDevice(short iD) {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("FindDevice", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.FindDevice(iD);
        }
        
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// The sink has to be created after ocx is set, since the connection is made against ocx.
        /// If anything here throws, the exception is discarded and the four public events never
        /// fire.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxFormulaEventMulticaster(this);
                // Connects to the _DCyvotix32Events source interface. The sink must implement that
                // interface or the constructor throws.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(_DCyvotix32Events));
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// If CreateSink failed, cookie is null and Disconnect throws; the catch absorbs that so
        /// teardown still goes on.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// AxHost calls this once the COM object exists; it is the only place ocx is set, so every
        /// other member depends on it.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // The cast fails if the created object does not implement _DCyvotix32. ocx then
                // stays null.
                this.ocx = ((_DCyvotix32)(this.GetOcx()));
            }
            catch (System.Exception) {
            }
        }
        
        /// <summary>
        /// Each Raise method checks for subscribers before calling, so a COM event with no handler
        /// attached is dropped without error.
        /// </summary>
        internal void RaiseOnErrorEvent(object sender, _DCyvotix32Events_ErrorEventEvent e) {
            if ((this.ErrorEvent != null)) {
                this.ErrorEvent(sender, e);
            }
        }
        
        internal void RaiseOnDataEvent(object sender, _DCyvotix32Events_DataEventEvent e) {
            if ((this.DataEvent != null)) {
                this.DataEvent(sender, e);
            }
        }
        
        internal void RaiseOnOutputCompleteEvent(object sender, _DCyvotix32Events_OutputCompleteEventEvent e) {
            if ((this.OutputCompleteEvent != null)) {
                this.OutputCompleteEvent(sender, e);
            }
        }
        
        internal void RaiseOnStatusUpdateEvent(object sender, _DCyvotix32Events_StatusUpdateEventEvent e) {
            if ((this.StatusUpdateEvent != null)) {
                this.StatusUpdateEvent(sender, e);
            }
        }
    }
    
    /// <summary>
    /// The four handler delegates take the raw argument class, not an EventArgs subclass, so
    /// handlers read the public fields directly.
    /// </summary>
    public delegate void _DCyvotix32Events_ErrorEventEventHandler(object sender, _DCyvotix32Events_ErrorEventEvent e);
    
    public delegate void _DCyvotix32Events_DataEventEventHandler(object sender, _DCyvotix32Events_DataEventEvent e);
    
    public delegate void _DCyvotix32Events_OutputCompleteEventEventHandler(object sender, _DCyvotix32Events_OutputCompleteEventEvent e);
    
    public delegate void _DCyvotix32Events_StatusUpdateEventEventHandler(object sender, _DCyvotix32Events_StatusUpdateEventEvent e);
    
    /// <summary>
    /// Carries the ErrorEvent arguments. errorResponse is the one field handlers are meant to
    /// change, because the multicaster copies it back to the control.
    /// </summary>
    public class _DCyvotix32Events_ErrorEventEvent {
        
        public int resultCode;
        
        public int resultCodeExtended;
        
        public int errorLocus;
        
        public int errorResponse;
        
        public _DCyvotix32Events_ErrorEventEvent(int resultCode, int resultCodeExtended, int errorLocus, int errorResponse) {
            this.resultCode = resultCode;
            this.resultCodeExtended = resultCodeExtended;
            this.errorLocus = errorLocus;
            this.errorResponse = errorResponse;
        }
    }
    
    /// <summary>
    /// DataEvent, OutputCompleteEvent and StatusUpdateEvent each carry only the outputID the
    /// control reports.
    /// </summary>
    public class _DCyvotix32Events_DataEventEvent {
        
        public short outputID;
        
        public _DCyvotix32Events_DataEventEvent(short outputID) {
            this.outputID = outputID;
        }
    }
    
    public class _DCyvotix32Events_OutputCompleteEventEvent {
        
        public short outputID;
        
        public _DCyvotix32Events_OutputCompleteEventEvent(short outputID) {
            this.outputID = outputID;
        }
    }
    
    public class _DCyvotix32Events_StatusUpdateEventEvent {
        
        public short outputID;
        
        public _DCyvotix32Events_StatusUpdateEventEvent(short outputID) {
            this.outputID = outputID;
        }
    }
    
    /// <summary>
    /// ClassInterfaceType.None exposes only _DCyvotix32Events to COM, so the control sees just the
    /// event methods.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxFormulaEventMulticaster : _DCyvotix32Events {
        
        /// <summary>
        /// Back-reference to the wrapper whose internal Raise methods receive every event.
        /// </summary>
        private AxFormula parent;
        
        public AxFormulaEventMulticaster(AxFormula parent) {
            this.parent = parent;
        }
        
        /// <summary>
        /// The control passes errorResponse by reference. Its value goes into the event object,
        /// handlers may change e.errorResponse, and the final value is written back; for example
        /// the control sends 0, a handler sets 12, and the control reads 12.
        /// </summary>
        public virtual void ErrorEvent(int resultCode, int resultCodeExtended, int errorLocus, ref int errorResponse) {
            _DCyvotix32Events_ErrorEventEvent e = new _DCyvotix32Events_ErrorEventEvent(resultCode, resultCodeExtended, errorLocus, errorResponse);
            // The wrapper, not the multicaster, is passed as sender, so handlers see the AxFormula
            // control.
            this.parent.RaiseOnErrorEvent(parent, e);
            // Without this copy, a handler's change to errorResponse would never reach the
            // control.
            errorResponse = e.errorResponse;
        }
        
        /// <summary>
        /// Each of these three forwards its outputID in a new argument object, raised on the parent
        /// with the parent as sender.
        /// </summary>
        public virtual void DataEvent(short outputID) {
            _DCyvotix32Events_DataEventEvent e = new _DCyvotix32Events_DataEventEvent(outputID);
            this.parent.RaiseOnDataEvent(parent, e);
        }
        
        public virtual void OutputCompleteEvent(short outputID) {
            _DCyvotix32Events_OutputCompleteEventEvent e = new _DCyvotix32Events_OutputCompleteEventEvent(outputID);
            this.parent.RaiseOnOutputCompleteEvent(parent, e);
        }
        
        public virtual void StatusUpdateEvent(short outputID) {
            _DCyvotix32Events_StatusUpdateEventEvent e = new _DCyvotix32Events_StatusUpdateEventEvent(outputID);
            this.parent.RaiseOnStatusUpdateEvent(parent, e);
        }
    }
}

/*
 * Exposes a COM control and its satellite and terminal objects to .NET. Enums name numeric codes,
 * and some of them type the control's properties. ComImport classes forward each call by dispatch
 * ID to the COM object. An event provider turns .NET event subscriptions into connection-point
 * sinks. When code subscribes to an event on FormulaClass, the subscription goes through
 * _DCyvotix32Events_Event to _DCyvotix32Events_EventProvider. The provider finds the connection
 * point on first use, advises one _DCyvotix32Events_SinkHelper per handler, and keeps all of them
 * in one list shared by the four events. Removing the last handler of any kind releases the
 * connection point, so the next subscription looks it up again.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Formula
{
    using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;
    using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;

    #region Enums
    /// <summary>
    /// Each value is a distinct power of two, so each has its own bit; for example Standard39 | MSI
    /// is 1 + 16 = 17, and (17 &amp; 16) != 0 picks out MSI.
    /// </summary>
    public enum BarcodeCheckDigitConstant : int {
        FormulaCheckDigitStandard39     = 1,
        FormulaCheckDigitInterleaved25  = 2,
        FormulaCheckDigitMatrix25       = 4,
        FormulaCheckDigitDeltaAIBM      = 8,
        FormulaCheckDigitMSI            = 16
    }

    /// <summary>
    /// Twenty members, each a distinct power of two from 2^0 to 2^19, so any set of them fits in
    /// the low 20 bits of the int; Code128 is 8192, which is 2^13.
    /// </summary>
    public enum BarcodeTypeConstant : int {
        FormulaBarcodeStandard39            = 1,
        FormulaBarcodeInterleaved25         = 2,
        FormulaBarcodeUPCEAN                = 4,
        FormulaBarcodeMonarch27             = 8,
        FormulaBarcodeUPCOnly               = 16,
        FormulaBarcodeUPCEANPlus2           = 32,
        FormulaBarcodeUPCEANPlus5           = 64,
        FormulaBarcodeExtended39            = 128,
        FormulaBarcodePharmaceutical        = 256,
        FormulaBarcodeUPCEOnly              = 512,
        FormulaBarcodeENA8Only              = 1024,
        FormulaBarcodeUPCAEAN13Only         = 2048,
        FormulaBarcodePako                  = 4096,
        FormulaBarcodeCode128               = 8192,
        FormulaBarcodeIndustrial25          = 16384,
        FormulaBarcodeMatrix25              = 32768,
        FormulaBarcodDeltaAIBM              = 65536,
        FormulaBarcodeMSI                   = 131072,
        FormulaBarcodeCode93                = 262144,
        FormulaBarcodeITF14                 = 524288
    }

    /// <summary>
    /// Values are sequential indexes 0 to 13, not the rates themselves: FormulaBaud9600 is 6, so
    /// (BaudRateConstant)9600 gives a value that names no member. The BaudRate property of
    /// FormulaClass is typed by this enum.
    /// </summary>
    public enum BaudRateConstant : int {
        FormulaBaud110      = 0,
        FormulaBaud300      = 1,
        FormulaBaud600      = 2,
        FormulaBaud1200     = 3,
        FormulaBaud2400     = 4,
        FormulaBaud4800     = 5,
        FormulaBaud9600     = 6,
        FormulaBaud14400    = 7,
        FormulaBaud19200    = 8,
        FormulaBaud38400    = 9,
        FormulaBaud56000    = 10,
        FormulaBaud57600    = 11,
        FormulaBaud115200   = 12,
        FormulaBaud128000   = 13
    }

    /// <summary>
    /// Also an index rather than a bit count: 7 bits is 0 and 8 bits is 1. This is the type of
    /// FormulaClass.ByteSize.
    /// </summary>
    public enum ByteSizeConstant : int {
        FormulaByteSize7    = 0,
        FormulaByteSize8    = 1
    }

    /// <summary>
    /// Zero-based: port 1 is 0 and port 8 is 7, so a port number n maps to (CommPortConstant)(n -
    /// 1).
    /// </summary>
    public enum CommPortConstant : int {
        FormulaCommPort1    = 0,
        FormulaCommPort2    = 1,
        FormulaCommPort3    = 2,
        FormulaCommPort4    = 3,
        FormulaCommPort5    = 4,
        FormulaCommPort6    = 5,
        FormulaCommPort7    = 6,
        FormulaCommPort8    = 7
    }

    /// <summary>
    /// Zero for success and 101 to 114 for failures, a range that does not overlap the 201 to 208
    /// of ErrorExtendedConstant. ResultCode on FormulaClass is a plain int, so compare it with a
    /// cast, for example ResultCode == (int)ErrorConstant.FormulaErrorTimeout, which is 112.
    /// </summary>
    public enum ErrorConstant : int {
        FormulaSuccess          = 0,
        FormulaErrorClosed      = 101,
        FormulaErrorClaimed     = 102,
        FormulaErrorNotClaimed  = 103,
        FormulaErrorNoService   = 104,
        FormulaErrorDisabled    = 105,
        FormulaErrorIllegal     = 106,
        FormulaErrorNoHardware  = 107,
        FormulaErrorOffLine     = 108,
        FormulaErrorNoExist     = 109,
        FormulaErrorExists      = 110,
        FormulaErrorFailure     = 111,
        FormulaErrorTimeout     = 112,
        FormulaErrorBusy        = 113,
        FormulaErrorExtended    = 114
    }

    /// <summary>
    /// Codes 201 to 208. FormulaClass.ResultCodeExtended and the ResultCodeExtended argument of
    /// ErrorEvent are plain ints, so they are compared with a cast as well.
    /// </summary>
    public enum ErrorExtendedConstant : int {
        FormulaErrorExtendedAddress     = 201,
        FormulaErrorExtendedFileOpened  = 202,
        FormulaErrorExtendedNotOpen     = 203,
        FormulaErrorExtendedMemoryFull  = 204,
        FormulaErrorExtendedRAM         = 205,
        FormulaErrorExtendedEEPROM      = 206,
        FormulaErrorExtendedRAMEEPROM   = 207,
        FormulaErrorExtendedPolling     = 208
    }

    /// <summary>
    /// Values 0 to 4 in the order None, Odd, Even, Mark, Space; this is the type of
    /// FormulaClass.Parity.
    /// </summary>
    public enum ParityConstant : int {
        FormulaParityNone   = 0,
        FormulaParityOdd    = 1,
        FormulaParityEven   = 2,
        FormulaParityMark   = 3,
        FormulaParitySpace  = 4
    }

    /// <summary>
    /// Sequential values 0 to 4; Network is 0, so it is also default(RunModeConstant).
    /// </summary>
    public enum RunModeConstant : int {
        FormulaRunModeNetwork               = 0,
        FormulaRunModeTrasmitImmediately    = 1,
        FormulaRunModeTextSiteSurvey        = 2,
        FormulaRunModeTextEcho              = 3,
        FormulaRunModeTextRSSI              = 4
    }

    /// <summary>
    /// Four single-bit values, 1, 2, 4 and 8, that can be combined; Polling | DownloadFile |
    /// FileAppend is 1 + 2 + 8 = 11.
    /// </summary>
    public enum SetupConstant : int {
        FormulaSetupPolling         = 1,
        FormulaSetupDownloadFile    = 2,
        FormulaSetupDownloadRecord  = 4,
        FormulaSetupFileAppend      = 8
    }

    /// <summary>
    /// 65536 is 2^16, above the four SetupConstant bits, so the two can be OR'd without collision:
    /// (int)FormulaSetupPolling | (int)FormulaSetupSatPolling is 65537.
    /// </summary>
    public enum SetupSatConstant : int {
        FormulaSetupSatPolling  = 65536
    }

    /// <summary>
    /// Holds the same 65536 bit as SetupSatConstant but in its own enum, so only the enum type
    /// tells the two apart.
    /// </summary>
    public enum SetupTermConstant : int {
        FormulaSetupTermBeep    = 65536
    }

    /// <summary>
    /// Starts at 1, so the zero value default(StateConstant) is not a member. FormulaClass.State is
    /// an int, and (StateConstant)State converts it, for example 3 to FormulaStateBusy.
    /// </summary>
    public enum StateConstant : int {
        FormulaStateClosed  = 1,
        FormulaStateIdle    = 2,
        FormulaStateBusy    = 3,
        FormulaStateError   = 4
    }

    /// <summary>
    /// Only the first value is explicit, so USBEnable is 1. This is the type of
    /// FormulaClass.ConnectionType.
    /// </summary>
    public enum USBConstant {
        RS232Enable = 0,
        USBEnable
    }
    #endregion

    #region Classes
    /// <summary>
    /// Sink object that the control calls back through _DCyvotix32Events. The event provider
    /// creates one helper per subscribed handler and sets exactly one of its four delegate fields.
    /// So a helper built for DataEvent still receives the ErrorEvent, OutputCompleteEvent and
    /// StatusUpdateEvent calls, and drops them at its null checks.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DCyvotix32Events_SinkHelper : _DCyvotix32Events {
        /// <summary>
        /// Connection-point cookie that Advise writes through an out argument and that Unadvise
        /// later takes back. It must be a field so the provider can pass it as out; a property
        /// would not compile there.
        /// </summary>
        public int m_dwCookie; 

        /// <summary>
        /// All four delegates start null, so a helper ignores every callback until the provider
        /// assigns one.
        /// </summary>
        internal _DCyvotix32Events_SinkHelper() {
            m_dwCookie = 0;
            m_ErrorEventDelegate = null;
            m_DataEventDelegate = null;
            m_OutputCompleteEventDelegate = null;
            m_StatusUpdateEventDelegate = null;
        }

        #region _DCyvotix32Events Members
        /// <summary>
        /// Set only by the ErrorEvent add accessor. The remove accessor compares it with Equals to
        /// find this helper.
        /// </summary>
        public _DCyvotix32Events_ErrorEventEventHandler m_ErrorEventDelegate;
        /// <summary>
        /// ErrorResponse is passed by ref, so a value the handler assigns goes back to the control
        /// as the result of the callback.
        /// </summary>
        public void ErrorEvent(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int ErrorResponse) {
            // Null for helpers created for the other three events, so those helpers ignore the
            // error callback and leave ErrorResponse as the control passed it.
            if(m_ErrorEventDelegate != null)
                m_ErrorEventDelegate(ResultCode, ResultCodeExtended, ErrorLocus, ref ErrorResponse);
        }

        /// <summary>
        /// Handler for DataEvent; the remaining two events repeat the same field-plus-forwarder
        /// pattern.
        /// </summary>
        public _DCyvotix32Events_DataEventEventHandler m_DataEventDelegate;
        public void DataEvent(short OutputID) {
            // Forwards the output ID unchanged.
            if(m_DataEventDelegate != null)
                m_DataEventDelegate(OutputID);
        }

        public _DCyvotix32Events_OutputCompleteEventEventHandler m_OutputCompleteEventDelegate;
        /// <summary>
        /// Forwarded only when this helper was created by the OutputCompleteEvent add accessor.
        /// </summary>
        public void OutputCompleteEvent(short OutputID) {
            if(m_OutputCompleteEventDelegate != null)
                m_OutputCompleteEventDelegate(OutputID);
        }

        public _DCyvotix32Events_StatusUpdateEventEventHandler m_StatusUpdateEventDelegate;
        /// <summary>
        /// Forwarded only when this helper was created by the StatusUpdateEvent add accessor.
        /// </summary>
        public void StatusUpdateEvent(short OutputID) {
            if(m_StatusUpdateEventDelegate != null)
                m_StatusUpdateEventDelegate(OutputID);
        }
        #endregion
    }

    internal sealed partial class _DCyvotix32Events_EventProvider : _DCyvotix32Events_Event, IDisposable {
        /// <summary>
        /// Set once by the constructor and kept, so the connection point can be looked up again
        /// after a release.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per subscribed handler across all four events. Because the list is shared, the
        /// connection point is released only when the list empties, whatever event kinds remain.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until the first subscription. Init sets it together with the list, and the last
        /// removal clears both again.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Keeps only the container, and Init looks up the connection point lazily on the first
        /// add. The cast queries the COM object for IConnectionPointContainer and throws
        /// InvalidCastException if the object does not implement it.
        /// </summary>
        public _DCyvotix32Events_EventProvider(Object container) {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Called under the lock whenever m_ConnectionPoint is null. FindConnectionPoint looks up
        /// the point for the interface ID in the GUID literal, and Advise accepts only sinks that
        /// implement that interface. The list is recreated here, so it starts empty after every
        /// release.
        /// </summary>
        private void Init() {
            Guid eventsGuid = new Guid("BFB6440A-8D5A-11CF-B0E7-02608C3C80ED");
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();
        }

        public event _DCyvotix32Events_ErrorEventEventHandler ErrorEvent {
            add {
                // Locks on the provider itself, so adds and removes for all four events are
                // serialized against each other and against Init.
                lock(this) {
                    // True on the first subscription, and again after the last helper has been
                    // removed.
                    if(m_ConnectionPoint == null)
                        Init();
                    _DCyvotix32Events_SinkHelper helper = new _DCyvotix32Events_SinkHelper();
                    // If Advise throws, the helper is never added, so there is no cookie to
                    // unadvise. A callback that arrives before the delegate is stored on the next
                    // line is dropped, because the delegate is still null.
                    m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                    helper.m_ErrorEventDelegate = value;
                    // Added only after Advise has returned, so every listed helper holds a cookie
                    // that Unadvise can use.
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove {
                lock(this) {
                    // Null before any add and after the last remove, and then removing does
                    // nothing. A handler that was never added also finds no match and changes
                    // nothing.
                    if(m_aEventSinkHelpers != null) {
                        // Count is read before RemoveAt, but the loop breaks right after removing,
                        // so the stale bound is never used past the removed index.
                        int count = m_aEventSinkHelpers.Count;
                        for(int i = 0; i < count; i++) {
                            _DCyvotix32Events_SinkHelper helper = (_DCyvotix32Events_SinkHelper)m_aEventSinkHelpers[i];
                            // Delegate Equals compares target and method, so a new delegate over
                            // the same method still matches. Only the first matching helper is
                            // removed, so a handler added twice needs two removals.
                            if(helper.m_ErrorEventDelegate != null && helper.m_ErrorEventDelegate.Equals(value)) {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count is the size before removal, so 1 means the list is now
                                // empty. With one ErrorEvent handler and one DataEvent handler,
                                // count is 2, and removing either one keeps the connection point.
                                if(count <= 1) {
                                    ReleaseConnectionPoint();
                                    m_ConnectionPoint = null;
                                    // Clearing both fields makes the next add run Init again with
                                    // a fresh list.
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same add and remove pattern as ErrorEvent, using the DataEvent delegate field of the
        /// helper.
        /// </summary>
        public event _DCyvotix32Events_DataEventEventHandler DataEvent {
            add {
                lock(this) {
                    if(m_ConnectionPoint == null)
                        Init();
                    _DCyvotix32Events_SinkHelper helper = new _DCyvotix32Events_SinkHelper();
                    m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                    helper.m_DataEventDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove {
                lock(this) {
                    if(m_aEventSinkHelpers != null) {
                        int count = m_aEventSinkHelpers.Count;
                        for(int i = 0; i < count; i++) {
                            _DCyvotix32Events_SinkHelper helper = (_DCyvotix32Events_SinkHelper)m_aEventSinkHelpers[i];
                            // Matches only helpers made by this event's add accessor, because
                            // helpers for other events have a null DataEvent delegate.
                            if(helper.m_DataEventDelegate != null && helper.m_DataEventDelegate.Equals(value)) {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The shared list means a remaining handler of any event kind
                                // keeps the connection point alive.
                                if(count <= 1) {
                                    ReleaseConnectionPoint();
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern again, for OutputCompleteEvent.
        /// </summary>
        public event _DCyvotix32Events_OutputCompleteEventEventHandler OutputCompleteEvent {
            add {
                lock(this) {
                    if(m_ConnectionPoint == null)
                        Init();
                    _DCyvotix32Events_SinkHelper helper = new _DCyvotix32Events_SinkHelper();
                    m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                    helper.m_OutputCompleteEventDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove {
                lock(this) {
                    if(m_aEventSinkHelpers != null) {
                        int count = m_aEventSinkHelpers.Count;
                        for(int i = 0; i < count; i++) {
                            _DCyvotix32Events_SinkHelper helper = (_DCyvotix32Events_SinkHelper)m_aEventSinkHelpers[i];
                            if(helper.m_OutputCompleteEventDelegate != null && helper.m_OutputCompleteEventDelegate.Equals(value)) {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if(count <= 1) {
                                    ReleaseConnectionPoint();
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The last of the four copies, for StatusUpdateEvent. A change to the subscription logic
        /// has to be made in all four.
        /// </summary>
        public event _DCyvotix32Events_StatusUpdateEventEventHandler StatusUpdateEvent {
            add {
                lock(this) {
                    if(m_ConnectionPoint == null)
                        Init();
                    _DCyvotix32Events_SinkHelper helper = new _DCyvotix32Events_SinkHelper();
                    m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                    helper.m_StatusUpdateEventDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove {
                lock(this) {
                    if(m_aEventSinkHelpers != null) {
                        int count = m_aEventSinkHelpers.Count;
                        for(int i = 0; i < count; i++) {
                            _DCyvotix32Events_SinkHelper helper = (_DCyvotix32Events_SinkHelper)m_aEventSinkHelpers[i];
                            if(helper.m_StatusUpdateEventDelegate != null && helper.m_StatusUpdateEventDelegate.Equals(value)) {
                                m_aEventSinkHelpers.RemoveAt(i);
                                m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if(count <= 1) {
                                    ReleaseConnectionPoint();
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Calls Finalize directly, then suppresses finalization so that the same code does not run
        /// a second time when the object is collected.
        /// </summary>
        public void Dispose() {
            Finalize();
            GC.SuppressFinalize(this);
        }
    }

    
    #region Class FormulaClass
    /// <summary>
    /// Creating this class creates the COM object with the class ID in the Guid attribute, and each
    /// extern member is forwarded to that object. ComSourceInterfaces names _DCyvotix32Events as
    /// the source interface for the control's events.
    /// </summary>
    [ComImport]
    [ComSourceInterfaces(typeof(_DCyvotix32Events))]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BFB6440B-8D5A-11CF-B0E7-02608C3C80ED")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)]
    public class FormulaClass : _DCyvotix32, Formula, _DCyvotix32Events_Event {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        virtual public extern int Open();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        virtual public extern int Close();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        virtual public extern int HexWrite([MarshalAs(UnmanagedType.BStr)] String FileName);
        /// <summary>
        /// Index is an optional VARIANT, so omitting it passes a missing argument. The result is a
        /// VARIANT surfaced as Object, so the caller casts it.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        [return: MarshalAs(UnmanagedType.Struct)]
        virtual public extern Object get_Terminals([Optional, MarshalAs(UnmanagedType.Struct)] Object Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        virtual public extern void Action();
        /// <summary>
        /// Path is an optional VARIANT, so both Load() and Load(path) compile; Save takes the same
        /// argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        virtual public extern int Load([Optional, MarshalAs(UnmanagedType.Struct)] Object Path);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        virtual public extern int Save([Optional, MarshalAs(UnmanagedType.Struct)] Object Path);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        virtual public extern bool FindDevice(short ID);
        /// <summary>
        /// -552 is DISPID_ABOUTBOX, the standard dispatch ID for a control's About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        virtual public extern void AboutBox();
        /// <summary>
        /// Same shape as get_Terminals but with dispatch ID 24. Both are exposed as methods with an
        /// explicit get_ prefix rather than as indexed properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        [return: MarshalAs(UnmanagedType.Struct)]
        virtual public extern Object get_Satellites([Optional, MarshalAs(UnmanagedType.Struct)] Object Index);
        /// <summary>
        /// Typed by BaudRateConstant, so the value exchanged with the control is the index 0 to 13,
        /// not the rate.
        /// </summary>
        [DispId(1)]
        virtual public extern BaudRateConstant BaudRate { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(2)]
        virtual public extern ByteSizeConstant ByteSize { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(3)]
        virtual public extern ParityConstant Parity { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// Zero-based: setting FormulaCommPort1 sends 0.
        /// </summary>
        [DispId(4)]
        virtual public extern CommPortConstant CommPort { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(5)]
        virtual public extern short Sleep { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(6)]
        virtual public extern short AckTimeout { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// An int rather than StateConstant; cast to StateConstant to read it by name.
        /// </summary>
        [DispId(7)]
        virtual public extern int State { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(8)]
        virtual public extern int ResultCode { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(9)]
        virtual public extern int ResultCodeExtended { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(10)]
        virtual public extern String DeviceData { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(11)]
        virtual public extern String ScanData { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(12)]
        virtual public extern String ControlObjectDescription { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(13)]
        virtual public extern int ControlObjectVersion { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(14)]
        virtual public extern String ServiceObjectDescription { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(15)]
        virtual public extern int ServiceObjectVersion { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(16)]
        virtual public extern bool DataEventEnabled { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// Typed by USBConstant, so RS232Enable sends 0 and USBEnable sends 1.
        /// </summary>
        [DispId(26)]
        virtual public extern USBConstant ConnectionType { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// Subscribing goes through _DCyvotix32Events_Event to the event provider rather than
        /// through a field on this class.
        /// </summary>
        virtual public extern event _DCyvotix32Events_ErrorEventEventHandler ErrorEvent;
        virtual public extern event _DCyvotix32Events_DataEventEventHandler DataEvent;
        virtual public extern event _DCyvotix32Events_OutputCompleteEventEventHandler OutputCompleteEvent;
        virtual public extern event _DCyvotix32Events_StatusUpdateEventEventHandler StatusUpdateEvent;
    }
    #endregion

    #region Class SatClass
    /// <summary>
    /// COM object for a satellite, created with the class ID in the Guid attribute. Its members use
    /// dispatch IDs 22 to 28, the same as _DSat.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3E96CBA4-93B4-11CF-B0E7-02608C3C80ED")]
    public class SatClass : _DSat, Sat {
        /// <summary>
        /// ID and BaudRate are optional VARIANTs, so either can be omitted. The other write and
        /// clear methods take the satellite ID as a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        virtual public extern int Initiate([Optional, MarshalAs(UnmanagedType.Struct)] Object ID, [Optional, MarshalAs(UnmanagedType.Struct)] Object BaudRate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        virtual public extern int DataWrite(short ID, [MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        virtual public extern int FileWrite(short ID, [MarshalAs(UnmanagedType.BStr)] String FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        virtual public extern int ClearOutput(short ID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        virtual public extern int CheckHealth(int Level);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        virtual public extern int DirectIO([MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        [return: MarshalAs(UnmanagedType.BStr)]
        virtual public extern String DirectIORead([MarshalAs(UnmanagedType.BStr)] String Data);
    }
    #endregion

    #region Class TermClass
    /// <summary>
    /// Terminal counterpart of SatClass, with dispatch IDs 17 to 23. Its methods take no device ID,
    /// and Initiate takes baud rate, byte size and parity as optional VARIANTs.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("2AC17347-9225-11CF-B0E7-02608C3C80ED")]
    [ClassInterface(ClassInterfaceType.None)]
    public class TermClass : _DTerm, Term {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        virtual public extern int DataWrite([MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        virtual public extern int FileWrite([MarshalAs(UnmanagedType.BStr)] String FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        virtual public extern int Initiate([Optional, MarshalAs(UnmanagedType.Struct)] Object BaudRate, [Optional, MarshalAs(UnmanagedType.Struct)] Object ByteSize, [Optional, MarshalAs(UnmanagedType.Struct)] Object Parity);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        virtual public extern int ClearOutput();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        virtual public extern int DirectIO([MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        virtual public extern int CheckHealth(int Level);
        /// <summary>
        /// DirectIO returns an int, while DirectIORead returns the string the control gives back
        /// for the data sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        virtual public extern String DirectIORead([MarshalAs(UnmanagedType.BStr)] String Data);
    }
    #endregion

    #region Class SatsClass
    /// <summary>
    /// Add's result is marshalled from an IDispatch, so it arrives as Object and needs a cast to a
    /// typed interface to be used without late binding.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3E96CBA1-93B4-11CF-B0E7-02608C3C80ED")]
    public class SatsClass : _DSats, Sats {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        virtual public extern Object Add([Optional, MarshalAs(UnmanagedType.Struct)] Object Index);
        /// <summary>
        /// Index is required here, unlike in Add.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        virtual public extern void Remove([MarshalAs(UnmanagedType.Struct)] Object Index);
    }
    #endregion

    #region Class TermsClass
    /// <summary>
    /// Same shape as SatsClass, with its own class ID.
    /// </summary>
    [ComImport]
    [Guid("2AC17344-9225-11CF-B0E7-02608C3C80ED")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class TermsClass : _DTerms, Terms {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        virtual public extern Object Add([Optional, MarshalAs(UnmanagedType.Struct)] Object Index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        virtual public extern void Remove([MarshalAs(UnmanagedType.Struct)] Object Index);
    }
    #endregion
    #endregion
    #region interfaces
    /// <summary>
    /// Dispatch-only interface: calls go through IDispatch::Invoke using the DispId on each member.
    /// So declaration order does not matter, but each ID must match the control's.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [Guid("3E96CBA3-93B4-11CF-B0E7-02608C3C80ED")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DSat {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        int Initiate([Optional, MarshalAs(UnmanagedType.Struct)] Object ID, [Optional, MarshalAs(UnmanagedType.Struct)] Object BaudRate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        int DataWrite(short ID, [MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        int FileWrite(short ID, [MarshalAs(UnmanagedType.BStr)] String FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        int ClearOutput(short ID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        int CheckHealth(int Level);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        int DirectIO([MarshalAs(UnmanagedType.BStr)] String Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        [return: MarshalAs(UnmanagedType.BStr)]
        String DirectIORead([MarshalAs(UnmanagedType.BStr)] String Data);
    }

    /// <summary>
    /// Coclass interfaces: each names its class and adds nothing to its dispatch interface.
    /// </summary>
    [ComImport]
    [Guid("BFB64409-8D5A-11CF-B0E7-02608C3C80ED")]
    [CoClass(typeof(FormulaClass))]
    public interface Formula : _DCyvotix32, _DCyvotix32Events_Event {
    }

    /// <summary>
    /// Shares its GUID with _DSat. Because of the CoClass attribute, new Sat() compiles and creates
    /// a SatClass instance.
    /// </summary>
    [ComImport]
    [Guid("3E96CBA3-93B4-11CF-B0E7-02608C3C80ED")]
    [CoClass(typeof(SatClass))]
    public interface Sat : _DSat {
    }

    /// <summary>
    /// Because of the CoClass attribute, new Term() creates a TermClass instance.
    /// </summary>
    [ComImport]
    [Guid("2AC17346-9225-11CF-B0E7-02608C3C80ED")]
    [CoClass(typeof(TermClass))]
    public interface Term : _DTerm {
    }

    /// <summary>
    /// Because of the CoClass attribute, new Sats() creates a SatsClass instance.
    /// </summary>
    [ComImport]
    [Guid("3E96CBA0-93B4-11CF-B0E7-02608C3C80ED")]
    [CoClass(typeof(SatsClass))]
    public interface Sats : _DSats {
    }

    /// <summary>
    /// Because of the CoClass attribute, new Terms() creates a TermsClass instance.
    /// </summary>
    [ComImport]
    [Guid("2AC17343-9225-11CF-B0E7-02608C3C80ED")]
    [CoClass(typeof(TermsClass))]
    public interface Terms : _DTerms {
    }

    /// <summary>
    /// The control's events as .NET events. The runtime hands a subscription to
    /// _DCyvotix32Events_EventProvider, which advises a sink at the control's connection point.
    /// </summary>
    [ComEventInterface(typeof(_DCyvotix32Events), typeof(_DCyvotix32Events_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _DCyvotix32Events_Event {
        /// <summary>
        /// Adding a handler here makes the event provider advise one new sink helper for it.
        /// </summary>
        event _DCyvotix32Events_ErrorEventEventHandler ErrorEvent;
        event _DCyvotix32Events_DataEventEventHandler DataEvent;
        event _DCyvotix32Events_OutputCompleteEventEventHandler OutputCompleteEvent;
        event _DCyvotix32Events_StatusUpdateEventEventHandler StatusUpdateEvent;
    }

    #endregion
}

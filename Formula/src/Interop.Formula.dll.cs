/*
 * Declares managed views of COM automation interfaces so .NET code can drive a registered
 * component and receive its events. Each interface is marked ComImport, has a fixed GUID and is
 * dispatch-only. Every call and property access therefore goes through IDispatch::Invoke with the
 * member's DispId, not by vtable position. _DCyvotix32 carries the main methods and settings, and
 * its get_Satellites and get_Terminals accessors take an optional VARIANT index. _DCyvotix32Events
 * describes the calls the component makes outward, and the four ComVisible(false) delegates mirror
 * those events one for one for managed handlers.
 */
namespace Formula {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Casting a COM object to this interface asks the object for this GUID, so it must equal the
    /// ID in the component's type library.
    /// </summary>
    [ComImport()]
    [Guid("3E96CBA0-93B4-11CF-B0E7-02608C3C80ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DSats {
        
        /// <summary>
        /// An Index left out in C# is passed as Type.Missing, which reaches the component as a
        /// missing-parameter VARIANT. The IDispatch result comes back as a plain object that the
        /// caller must cast.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Add([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        /// Unlike Add, Index is required here, so the caller must always supply a value.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
    }
    
    /// <summary>
    /// FHidden only hides the interface in type browsers and does not change how calls dispatch.
    /// Only the DispId values bind members, so reordering them is harmless, but renumbering one
    /// makes Invoke reach a different member.
    /// </summary>
    [ComImport()]
    [Guid("BFB64409-8D5A-11CF-B0E7-02608C3C80ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DCyvotix32 {
        
        /// <summary>
        /// The int result is passed back unchanged from the component, and nothing here turns it
        /// into an exception.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Open();
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Close();
        
        /// <summary>
        /// FileName crosses as a BSTR; a null string is sent as a null BSTR.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int HexWrite([In()] [MarshalAs(UnmanagedType.BStr)] string FileName);
        
        /// <summary>
        /// The parameterized property is written as a method so the optional Index can be passed.
        /// The VARIANT result arrives as object, and its runtime type depends on the component.
        /// </summary>
        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_Satellites([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_Terminals([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Action();
        
        /// <summary>
        /// Load and Save both take Path as an optional VARIANT, so a call with no argument is valid
        /// at the interop level.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Load([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Path);
        
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Save([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Path);
        
        /// <summary>
        /// The 16-bit ID must be given as a short, so an int argument needs a cast. The
        /// VARIANT_BOOL reply is converted to bool.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool FindDevice([In()] short ID);
        
        /// <summary>
        /// -552 is the standard ActiveX DISPID_ABOUTBOX, which containers use to show the control's
        /// About dialog.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AboutBox();
        
        /// <summary>
        /// Each property uses one DispId for reading and writing; the runtime chooses property-get
        /// or property-put on Invoke depending on the access.
        /// </summary>
        [DispId(1)]
        BaudRateConstant BaudRate { get; set; }
        
        [DispId(2)]
        ByteSizeConstant ByteSize { get; set; }
        
        [DispId(3)]
        ParityConstant Parity { get; set; }
        
        [DispId(4)]
        CommPortConstant CommPort { get; set; }
        
        /// <summary>
        /// Sleep and AckTimeout are 16-bit, so only values from -32768 to 32767 can be passed.
        /// </summary>
        [DispId(5)]
        short Sleep { get; set; }
        
        [DispId(6)]
        short AckTimeout { get; set; }
        
        [DispId(7)]
        int State { get; set; }
        
        [DispId(8)]
        int ResultCode { get; set; }
        
        [DispId(9)]
        int ResultCodeExtended { get; set; }
        
        /// <summary>
        /// Strings cross as BSTR in both directions, so each get returns a new managed string
        /// copied from the component's value.
        /// </summary>
        [DispId(10)]
        string DeviceData { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        [DispId(11)]
        string ScanData { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        [DispId(12)]
        string ControlObjectDescription { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        [DispId(13)]
        int ControlObjectVersion { get; set; }
        
        [DispId(14)]
        string ServiceObjectDescription { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        [DispId(15)]
        int ServiceObjectVersion { get; set; }
        
        [DispId(16)]
        bool DataEventEnabled { get; set; }
        
        /// <summary>
        /// DispId 26 follows the method range 17 to 25, so the numbers stay distinct across the
        /// whole interface.
        /// </summary>
        [DispId(26)]
        USBConstant ConnectionType { get; set; }
    }
    
    /// <summary>
    /// This is the outgoing interface: the component calls these DispIds on a sink. Its numbers 1
    /// to 4 are separate from the DispIds of _DCyvotix32.
    /// </summary>
    [ComImport()]
    [Guid("BFB6440A-8D5A-11CF-B0E7-02608C3C80ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DCyvotix32Events {
        
        /// <summary>
        /// ErrorResponse is passed by reference, so a value the handler assigns is returned to the
        /// component when the call ends.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ErrorEvent(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int ErrorResponse);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DataEvent(short OutputID);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OutputCompleteEvent(short OutputID);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StatusUpdateEvent(short OutputID);
    }
    
    /// <summary>
    /// Each delegate's parameters must match its event method exactly, including ref on
    /// ErrorResponse, so a handler sees the same arguments and can write the response back.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DCyvotix32Events_ErrorEventEventHandler(int ResultCode, int ResultCodeExtended, int ErrorLocus, ref int ErrorResponse);
    
    [ComVisible(false)]
    public delegate void _DCyvotix32Events_DataEventEventHandler(short OutputID);
    
    [ComVisible(false)]
    public delegate void _DCyvotix32Events_OutputCompleteEventEventHandler(short OutputID);
    
    [ComVisible(false)]
    public delegate void _DCyvotix32Events_StatusUpdateEventEventHandler(short OutputID);
    
    /// <summary>
    /// Every method here returns an int straight from the component; only DirectIORead returns a
    /// string instead.
    /// </summary>
    [ComImport()]
    [Guid("2AC17346-9225-11CF-B0E7-02608C3C80ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DTerm {
        
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int DataWrite([In()] [MarshalAs(UnmanagedType.BStr)] string Data);
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FileWrite([In()] [MarshalAs(UnmanagedType.BStr)] string FileName);
        
        /// <summary>
        /// BaudRate, ByteSize and Parity are separate optional VARIANTs, so any mix of them may be
        /// left out in one call.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Initiate([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object BaudRate, [Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object ByteSize, [Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Parity);
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int ClearOutput();
        
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int DirectIO([In()] [MarshalAs(UnmanagedType.BStr)] string Data);
        
        /// <summary>
        /// Level is passed as a 32-bit int, and the result comes back unchanged.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int CheckHealth([In()] int Level);
        
        /// <summary>
        /// Data goes out as a BSTR, and the reply BSTR is copied into a managed string.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string DirectIORead([In()] [MarshalAs(UnmanagedType.BStr)] string Data);
    }
    
    /// <summary>
    /// Add and Remove use DispIds 3 and 4 with the same signatures as _DSats, so the two interfaces
    /// are called the same way.
    /// </summary>
    [ComImport()]
    [Guid("2AC17343-9225-11CF-B0E7-02608C3C80ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface _DTerms {
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        object Add([Optional()] [In()] [MarshalAs(UnmanagedType.Struct)] object Index);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([In()] [MarshalAs(UnmanagedType.Struct)] object Index);
    }
}

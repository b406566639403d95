/*
 * Declares the managed side of a COM event source. It is a dispatch-only interface, imported by
 * its GUID, and the COM object calls its eighteen methods through IDispatch::Invoke using the
 * DispId on each one. For each method there is also a ComVisible(false) delegate with the same
 * parameter list, so .NET code can subscribe to these calls as ordinary events. Calls are matched
 * by DispId, so renaming or reordering members does not change which call arrives, but changing a
 * DispId or a parameter type does. TypeLibType 4096 is TypeLibTypeFlags.FDispatchable and
 * InterfaceType 2 is ComInterfaceType.InterfaceIsIDispatch.
 */
namespace eldeLia {
    using System.Runtime.InteropServices;
    using System;

    /// <summary>
    /// _IcalnoNexComEvents Interface
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(4096)))]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("9BB21FE3-65D5-4E00-8FB1-E08309151117")]
    [System.Runtime.InteropServices.InterfaceType(((System.Int16)(2)))]
    public interface _IcalnoNexComEvents {

        /// <summary>
        /// Carries an int code and a BSTR text. PreserveSig keeps the signature as written instead
        /// of mapping it onto an HRESULT return. InternalCall with MethodCodeType.Runtime marks the
        /// body as supplied by the runtime's COM interop, and the same pair of attributes appears
        /// on every member below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Connected(int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
        
        /// <summary>
        /// Takes no arguments, so a handler gets no code or text explaining the disconnect with
        /// this call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Disconnected();
        
        /// <summary>
        /// Passes only the state being left. The new state is not among the arguments, so a handler
        /// that needs it has to obtain it some other way.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void StateChange(StatesEnum OldState);
        
        /// <summary>
        /// Accept is passed by reference, and whatever value the handler leaves in it goes back to
        /// the caller as the answer. When several delegates are attached, each one sees the value
        /// left by the previous one, so the last handler to run decides.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void HostFingerprint([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Fingerprint, ref bool Accept);
        
        /// <summary>
        /// Follows the same ref Accept pattern as HostFingerprint, and also passes the certificate
        /// as a COM interface pointer together with an error code and text. A handler can therefore
        /// see why the check failed before it sets Accept.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void HostCertificate([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ICertificate Cert, int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText, 
                             ref bool Accept);
        
        /// <summary>
        /// Position and Total are 32-bit ints. A handler that computes a percentage should widen to
        /// long and guard Total == 0. For example, 30000000 * 100 is 3,000,000,000, which overflows
        /// int, while as a long it divides cleanly to the right result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Progress(int Position, int Total);
        
        /// <summary>
        /// Delivers one BSTR per call. The interface fixes only that it is a string, so splitting
        /// or parsing its contents is left to the handler.
        /// </summary>
        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void ListItems([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileInfo);
        
        /// <summary>
        /// Uses the same code-and-text pair as Connected. Both arguments are passed by value, so a
        /// handler can report the result but cannot change it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Done(int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
        
        /// <summary>
        /// Size is a 32-bit int, so it cannot exceed 2,147,483,647; Attributes64 carries the size
        /// split across two ints instead. The DateTime arguments cross the COM boundary as OLE DATE
        /// values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Attributes(int Size, int Uid, int Gid, int Permissions, System.DateTime AccessTime, System.DateTime ModificationTime);
        
        /// <summary>
        /// Has no parameters and no ref argument, so a handler cannot answer the request through
        /// this call itself.
        /// </summary>
        [System.Runtime.InteropServices.DispId(10)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void ClientCertRequired();
        
        /// <summary>
        /// All three arguments are by value and read-only here, unlike PreTranslateReply, where the
        /// code and text can be rewritten. ReplyCode is a short, so it ranges from -32768 to 32767.
        /// </summary>
        [System.Runtime.InteropServices.DispId(11)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void FTPReply([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Command, short ReplyCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReplyText);
        
        /// <summary>
        /// Command is a ref BSTR. If the handler assigns a new string, the caller receives the
        /// replacement; if the handler leaves it unchanged, the original string comes back as it
        /// was.
        /// </summary>
        [System.Runtime.InteropServices.DispId(12)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void PreTranslateCommand([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Command);
        
        /// <summary>
        /// Both Code and Reply are by reference, so a handler can rewrite either one, or both, and
        /// the caller reads back the edited values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(13)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void PreTranslateReply(ref short Code, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Reply);
        
        /// <summary>
        /// LocalFile and RemoteFile are ref, so a handler can rename either side of the item.
        /// ItemType is by value and cannot be changed. Setting Skip to true is the handler's way of
        /// answering for this item.
        /// </summary>
        [System.Runtime.InteropServices.DispId(14)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void LoopItem([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LocalFile, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RemoteFile, DirItemTypes ItemType, 
                      ref bool Skip);
        
        /// <summary>
        /// The file names and the error text are by value here, and only ErrorCode is by reference.
        /// A handler can therefore change the code the caller reads back, but it cannot rename the
        /// item.
        /// </summary>
        [System.Runtime.InteropServices.DispId(15)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void LoopError([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string LocalFile, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RemoteFile, DirItemTypes ItemType, ref int ErrorCode, 
                       [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
        
        /// <summary>
        /// Each 64-bit quantity arrives as two ints. To rebuild one, treat the low half as
        /// unsigned: ((long)Hi &lt;&lt; 32) | (uint)Lo. For example, Lo = -1 and Hi = 0 gives
        /// 4294967295, not -1, and Lo = 0 and Hi = 1 gives 4294967296.
        /// </summary>
        [System.Runtime.InteropServices.DispId(16)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Progress64(int PositionLo, int PositionHi, int TotalLo, int TotalHi);
        
        /// <summary>
        /// Only the size is split into low and high ints, and it is rebuilt the same way as in
        /// Progress64. Uid, Gid and Permissions stay 32-bit, exactly as in Attributes.
        /// </summary>
        [System.Runtime.InteropServices.DispId(17)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Attributes64(int SizeLo, int SizeHi, int Uid, int Gid, int Permissions, 
                          System.DateTime AccessTime, System.DateTime ModificationTime);
        
        /// <summary>
        /// FileData is marked In and Out and passed by reference. The handler receives the current
        /// array and may fill it or replace it with a different System.Array, and the caller reads
        /// back whichever array the handler leaves.
        /// </summary>
        [System.Runtime.InteropServices.DispId(18)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void FileTransferData([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.Array FileData);
    }

    /// <summary>
    /// _IcalnoNexComEvents_Attributes64EventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_Attributes64EventHandler(int SizeLo, int SizeHi, int Uid, int Gid, int Permissions, System.DateTime AccessTime, System.DateTime ModificationTime);

    /// <summary>
    /// _IcalnoNexComEvents_AttributesEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_AttributesEventHandler(int Size, int Uid, int Gid, int Permissions, System.DateTime AccessTime, System.DateTime ModificationTime);

    /// <summary>
    /// _IcalnoNexComEvents_ClientCertRequiredEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_ClientCertRequiredEventHandler();

    /// <summary>
    /// _IcalnoNexComEvents_ConnectedEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_ConnectedEventHandler(int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);

    /// <summary>
    /// _IcalnoNexComEvents_DisconnectedEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_DisconnectedEventHandler();

    /// <summary>
    /// _IcalnoNexComEvents_DoneEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_DoneEventHandler(int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);

    /// <summary>
    /// _IcalnoNexComEvents_FTPReplyEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_FTPReplyEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Command, short ReplyCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReplyText);

    /// <summary>
    /// _IcalnoNexComEvents_FileTransferDataEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_FileTransferDataEventHandler([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref System.Array FileData);

    /// <summary>
    /// _IcalnoNexComEvents_HostCertificateEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_HostCertificateEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ICertificate Cert, int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText, ref bool Accept);

    /// <summary>
    /// _IcalnoNexComEvents_HostFingerprintEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_HostFingerprintEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Fingerprint, ref bool Accept);

    /// <summary>
    /// _IcalnoNexComEvents_ListItemsEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_ListItemsEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileInfo);

    /// <summary>
    /// _IcalnoNexComEvents_LoopErrorEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_LoopErrorEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string LocalFile, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string RemoteFile, DirItemTypes ItemType, ref int ErrorCode, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);

    /// <summary>
    /// _IcalnoNexComEvents_LoopItemEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_LoopItemEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LocalFile, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RemoteFile, DirItemTypes ItemType, ref bool Skip);

    /// <summary>
    /// _IcalnoNexComEvents_PreTranslateCommandEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_PreTranslateCommandEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Command);

    /// <summary>
    /// _IcalnoNexComEvents_PreTranslateReplyEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_PreTranslateReplyEventHandler(ref short Code, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Reply);

    /// <summary>
    /// _IcalnoNexComEvents_Progress64EventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_Progress64EventHandler(int PositionLo, int PositionHi, int TotalLo, int TotalHi);

    /// <summary>
    /// _IcalnoNexComEvents_ProgressEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_ProgressEventHandler(int Position, int Total);

    /// <summary>
    /// _IcalnoNexComEvents_StateChangeEventHandler Delegate
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IcalnoNexComEvents_StateChangeEventHandler(StatesEnum OldState);
}

/*
 * Declares a managed wrapper for a COM server: the _DPrint2Disk dispatch interface lists the
 * server's methods by dispatch ID, and APServer is the creatable COM class whose extern members
 * the runtime forwards to that server. Constructing APServer makes the runtime activate the COM
 * object registered under the class GUID. Each later call travels through IDispatch using the
 * member's DispId, with .NET strings marshaled as BSTRs. _DPrint2DiskEvents_SinkHelper is a hidden
 * class that implements the event interface and carries an integer cookie field. The interface and
 * the class must keep their DispIds and GUIDs identical to the server's registration for calls to
 * reach the right member.
 */
namespace APServerNET {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    
    /// <summary>
    /// Hidden from type-library browsers and given no generated class interface, so COM sees it
    /// only through the interfaces it implements. The internal constructor limits creation to code
    /// in this same assembly.
    /// </summary>
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public sealed class _DPrint2DiskEvents_SinkHelper : _DPrint2DiskEvents {
        /// <summary>
        /// Public field that the constructor sets to 0; nothing in this class reads or changes it
        /// afterwards, so any other value comes from code holding the instance.
        /// </summary>
        public int m_dwCookie;
        
        internal _DPrint2DiskEvents_SinkHelper() {
            this.m_dwCookie = 0;
        }
    }

    /// <summary>
    /// Imported dispatch interface. The runtime calls IDispatch::Invoke with each member's DispId
    /// rather than using a vtable, so the numbers, not the method names or their order, select the
    /// server method. The IDs run 47 to 75 and then 90 to 92, and any added member needs the
    /// server's own ID.
    /// </summary>
    [ComImport()]
    [GuidAttribute("EB6E003B-0513-4BD8-B750-269E59970FBC")]
    [TypeLibTypeAttribute(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)))]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DPrint2Disk {
        
        /// <summary>
        /// Takes no arguments and returns nothing, so the caller gets no status value back from
        /// this call.
        /// </summary>
        [DispIdAttribute(47)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetPrinterAsDefault() ;

        /// <summary>
        /// All three arguments travel as BSTRs, and the result is a 16-bit short rather than the
        /// int most other members return. StopImpersonation (ID 49) is its counterpart by name, but
        /// the interface itself enforces no calling order.
        /// </summary>
        [DispIdAttribute(48)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ImpersonateUser(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Domain, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserID, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Password) ;

        [DispIdAttribute(49)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void StopImpersonation() ;

        /// <summary>
        /// Returns an int whose meaning the server defines. Nothing here forces an order between
        /// this, StopPrinting and AbortPrinting; any such rule lives in the server.
        /// </summary>
        [DispIdAttribute(50)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int StartPrinting() ;

        [DispIdAttribute(51)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int StopPrinting() ;

        /// <summary>
        /// Dispatch member 52 shares its name with Object.ToString. A call through a _DPrint2Disk
        /// reference goes to the server and returns its BSTR result as a .NET string.
        /// </summary>
        [DispIdAttribute(52)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ToString() ;

        /// <summary>
        /// Takes one BSTR. It pairs with ToString by name only; the two are separate dispatch calls
        /// with no shared managed state.
        /// </summary>
        [DispIdAttribute(53)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void FromString([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string TheString) ;

        /// <summary>
        /// The interface keeps no list of its own, so anything accumulated by AddPDFMark and
        /// cleared here is held in the server object.
        /// </summary>
        [DispIdAttribute(54)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void ClearPDFMarks() ;

        [DispIdAttribute(55)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddPDFMark([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFMark) ;

        /// <summary>
        /// Both file names are passed as BSTRs and the server interprets them. The int result is
        /// the server's status value.
        /// </summary>
        [DispIdAttribute(56)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int PSToPDF(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PSFileName, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFFileName) ;

        /// <summary>
        /// Width, Height, Resolution and the two offsets are 16-bit shorts, so int values must be
        /// cast and anything outside -32768 to 32767 does not fit. PersistRatio and AutoRotate are
        /// ints, not bools. Dispatch passes unnamed arguments by position, so this order must match
        /// the server's.
        /// </summary>
        [DispIdAttribute(57)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int ImageToPDF(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string InputFileName, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OutputFileName, 
            short Width, 
            short Height, 
            int PersistRatio, 
            int AutoRotate, 
            short Resolution, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PaperSize, 
            short OffsetX, 
            short OffsetY) ;

        /// <summary>
        /// Sends one BSTR and returns an int status.
        /// </summary>
        [DispIdAttribute(58)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int Test([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string StringToPrint) ;

        /// <summary>
        /// The timeout is a short, so its largest value is 32767 in whatever unit the server uses.
        /// </summary>
        [DispIdAttribute(59)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int Wait(short Timeout) ;

        /// <summary>
        /// The four bookmark adders share Title (BSTR) and subCount (short) as their first two
        /// arguments. They differ in the target that follows: a page number and view, a URL, a file
        /// name, or a linked PDF with its own page and view.
        /// </summary>
        [DispIdAttribute(60)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddPageBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View) ;

        [DispIdAttribute(61)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddURLBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string URL) ;

        [DispIdAttribute(62)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddFileBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename) ;

        [DispIdAttribute(63)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void AddLinkedPDFBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFFileName, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View) ;

        /// <summary>
        /// viewMode and PageNbr are shorts, while View is a BSTR, as it is in the page bookmark
        /// calls.
        /// </summary>
        [DispIdAttribute(64)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetViewMode(
            short viewMode, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View) ;

        [DispIdAttribute(65)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int AbortPrinting() ;

        /// <summary>
        /// Passes one file name and returns an int status.
        /// </summary>
        [DispIdAttribute(66)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadImageInfo([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string ImageFileName) ;

        /// <summary>
        /// Both passwords are sent as plain BSTR arguments, and the four permission arguments are
        /// ints rather than bools. SetOutputSecurity128 (ID 73) takes these same six arguments in
        /// the same order and then adds four more.
        /// </summary>
        [DispIdAttribute(67)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetOutputSecurity(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserPassword, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OwnerPassword, 
            int CanPrint, 
            int CanEdit, 
            int CanCopy, 
            int CanModify) ;

        [DispIdAttribute(68)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadRemoteProfile([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string IPAddress) ;

        /// <summary>
        /// This is the only member returning bool; the runtime converts the server's COM boolean
        /// result into a .NET bool.
        /// </summary>
        [DispIdAttribute(69)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        bool IsFingerprintValid([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename) ;

        /// <summary>
        /// The result is marshaled from a VARIANT into object, so the caller must check or cast its
        /// runtime type. A VARIANT holding a SAFEARRAY arrives as a .NET array.
        /// </summary>
        [DispIdAttribute(70)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetBinaryImage([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename) ;

        [DispIdAttribute(71)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int LoadConfiguration(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string ConfigFileName) ;

        [DispIdAttribute(72)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int DeleteFile([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename) ;

        /// <summary>
        /// The first six arguments mirror SetOutputSecurity, and the four trailing permission flags
        /// are also ints.
        /// </summary>
        [DispIdAttribute(73)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void SetOutputSecurity128(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserPassword, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OwnerPassword, 
            int CanPrint, 
            int CanEdit, 
            int CanCopy, 
            int CanModify, 
            int CanFillInFormFields, 
            int CanMakeAccessible, 
            int CanAssemble, 
            int CanReproduce) ;

        /// <summary>
        /// Takes no arguments and returns the server's BSTR as a .NET string.
        /// </summary>
        [DispIdAttribute(74)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string XMLData() ;

        /// <summary>
        /// Takes a file name and a timeout. Unlike Wait, this timeout is a full 32-bit int.
        /// </summary>
        [DispIdAttribute(75)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetExclusiveAccess(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PSFileName, 
            int TimeoutSeconds) ;

        /// <summary>
        /// The three downsample setters (IDs 90, 91 and 92) share one signature: two ints in, one
        /// int status out.
        /// </summary>
        [DispIdAttribute(90)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SetColorDownsampleThreshold(int originalPPI, int outputResolution) ;

        [DispIdAttribute(91)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SetGrayDownsampleThreshold(int originalPPI, int outputResolution) ;

        [DispIdAttribute(92)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int SetMonoDownsampleThreshold(int originalPPI, int outputResolution) ;
    }

    /// <summary>
    /// Creatable COM class. Because of ComImport, new APServer() makes the runtime activate the
    /// class registered under this GUID and throws a COMException if none is registered.
    /// ComSourceInterfaces holds a null-separated list ending in a double null, naming
    /// _DPrint2DiskEvents as the event source the runtime uses when handlers are attached.
    /// </summary>
    [ComImport()]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(((short)(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FControl)))]
    [GuidAttribute("EB6E003D-0513-4BD8-B750-269E59970FBC")]
    [ComSourceInterfacesAttribute("APServerNET._DPrint2DiskEvents\0\0")]
    public class APServer : _DPrint2Disk, Print2Disk, _DPrint2DiskEvents_Event {

        /// <summary>
        /// Every member below is extern with InternalCall, so it has no managed body; the runtime
        /// routes the call to the COM object. Each DispId must equal the one on the matching
        /// _DPrint2Disk member.
        /// </summary>
        [DispIdAttribute(47)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void SetPrinterAsDefault();
        
        /// <summary>
        /// Returns a short, as the interface does, so the two signatures stay in step.
        /// </summary>
        [DispIdAttribute(48)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual short ImpersonateUser(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Domain, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserID, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Password);
        
        [DispIdAttribute(49)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void StopImpersonation();
        
        /// <summary>
        /// As in the interface, the int result is returned to the caller unchanged from the server.
        /// </summary>
        [DispIdAttribute(50)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int StartPrinting();
        
        [DispIdAttribute(51)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int StopPrinting();
        
        /// <summary>
        /// Declared virtual without override, so it hides Object.ToString. A call through an
        /// APServer or _DPrint2Disk variable reaches dispatch member 52, while a call through an
        /// object variable runs Object.ToString instead.
        /// </summary>
        [DispIdAttribute(52)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string ToString();
        
        [DispIdAttribute(53)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void FromString([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string TheString);
        
        [DispIdAttribute(54)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void ClearPDFMarks();
        
        [DispIdAttribute(55)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AddPDFMark([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFMark);
        
        /// <summary>
        /// The parameter list must stay identical to the interface's so this member keeps
        /// implementing it.
        /// </summary>
        [DispIdAttribute(56)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int PSToPDF(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PSFileName, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFFileName);
        
        /// <summary>
        /// Same argument order and short/int widths as the interface declaration; changing one
        /// without the other breaks the implementation mapping.
        /// </summary>
        [DispIdAttribute(57)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int ImageToPDF(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string InputFileName, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OutputFileName, 
            short Width, 
            short Height, 
            int PersistRatio, 
            int AutoRotate, 
            short Resolution, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PaperSize, 
            short OffsetX, 
            short OffsetY);
        
        [DispIdAttribute(58)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int Test([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string StringToPrint);
        
        /// <summary>
        /// Timeout is limited to a short here as well.
        /// </summary>
        [DispIdAttribute(59)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int Wait(short Timeout);
        
        /// <summary>
        /// Bookmark members keep the interface's argument order, because dispatch maps arguments by
        /// position.
        /// </summary>
        [DispIdAttribute(60)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AddPageBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View);
        
        [DispIdAttribute(61)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AddURLBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string URL);
        
        [DispIdAttribute(62)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AddFileBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename);
        
        [DispIdAttribute(63)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void AddLinkedPDFBookmark(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Title, 
            short subCount, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PDFFileName, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View);
        
        [DispIdAttribute(64)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void SetViewMode(
            short viewMode, 
            short PageNbr, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string View);
        
        [DispIdAttribute(65)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int AbortPrinting();

        [DispIdAttribute(66)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int LoadImageInfo([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string ImageFileName);

        /// <summary>
        /// Permissions are ints, as in the interface; passing bools requires converting them first.
        /// </summary>
        [DispIdAttribute(67)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void SetOutputSecurity(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserPassword, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OwnerPassword, 
            int CanPrint, 
            int CanEdit, 
            int CanCopy, 
            int CanModify);
        
        [DispIdAttribute(68)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int LoadRemoteProfile([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string IPAddress);
        
        /// <summary>
        /// The bool result comes from the server's COM boolean, converted by the runtime.
        /// </summary>
        [DispIdAttribute(69)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual bool IsFingerprintValid([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename);
        
        /// <summary>
        /// Returns a VARIANT-marshaled object, so callers must inspect its runtime type before use.
        /// </summary>
        [DispIdAttribute(70)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public extern virtual object GetBinaryImage([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename);

        [DispIdAttribute(71)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int LoadConfiguration([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string ConfigFileName);

        [DispIdAttribute(72)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int DeleteFile([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string Filename);
        
        /// <summary>
        /// Extends SetOutputSecurity's six arguments with four more int flags, all in fixed
        /// positional order.
        /// </summary>
        [DispIdAttribute(73)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual void SetOutputSecurity128(
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string UserPassword, 
            [InAttribute()] [MarshalAs(UnmanagedType.BStr)] string OwnerPassword, 
            int CanPrint, 
            int CanEdit, 
            int CanCopy, 
            int CanModify, 
            int CanFillInFormFields, 
            int CanMakeAccessible, 
            int CanAssemble, 
            int CanReproduce);

        [DispIdAttribute(74)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public extern virtual string XMLData();

        /// <summary>
        /// Both the name and the 32-bit timeout are forwarded to the server in this order.
        /// </summary>
        [DispIdAttribute(75)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int GetExclusiveAccess([InAttribute()] [MarshalAs(UnmanagedType.BStr)] string PSFileName, int TimeoutSeconds);

        [DispIdAttribute(90)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetColorDownsampleThreshold(int originalPPI, int outputResolution);

        [DispIdAttribute(91)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetGrayDownsampleThreshold(int originalPPI, int outputResolution);

        /// <summary>
        /// Last dispatch member. Like 90 and 91, it passes two ints in order and returns an int
        /// status.
        /// </summary>
        [DispIdAttribute(92)]
        [MethodImplAttribute(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public extern virtual int SetMonoDownsampleThreshold(int originalPPI, int outputResolution);
    }
}

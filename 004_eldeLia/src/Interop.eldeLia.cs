/*
 * Declares the managed view of a set of COM types so that .NET code can create and call them
 * through the runtime's COM interop layer. A caller creates DirItemsClass to get a COM object,
 * enumerates it through IDirItems with a foreach loop, and reads or writes certificate fields
 * through ICertificate. Every member is a signature only: the runtime dispatches each call to the
 * COM object and converts strings, dates, variants and enumerators at the boundary, following the
 * marshaling attributes. The enums hold fixed integer codes that cross the same boundary as plain
 * ints.
 */
namespace eldeLia {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    using System.Runtime.InteropServices.ComTypes;

    
    /// <summary>
    /// The flag value combines TypeLibTypeFlags.FDual and FDispatchable, so the interface can be
    /// called both through its vtable and through IDispatch. Because it is ComImport, the order in
    /// which members are declared sets the vtable slots and must match the COM type.
    /// </summary>
    [TypeLibTypeAttribute(((short)(4160)))]
    [GuidAttribute("89E6BC68-FB75-4144-A710-F2E158D2CE04")]
    [ComImport()]
    public interface IDirItems : System.Collections.IEnumerable {
        
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM slot, and the TypeLibFunc flag marks it
        /// restricted. The custom marshaler wraps the IEnumVARIANT that COM returns in a managed
        /// IEnumerator, which lets foreach walk the items. The new modifier hides the inherited
        /// IEnumerable.GetEnumerator, so calls through this interface use this marshaled version.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(-4)]
        [TypeLibFuncAttribute(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d" +
            "50a3a")]
        new System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Creating this class with new makes the runtime create the COM object registered under this
    /// class GUID, because the class is ComImport. TypeLibType 2 is FCanCreate, and ClassInterface
    /// 0 is ClassInterfaceType.None, so the runtime generates no class interface of its own and
    /// callers work through the listed interfaces.
    /// </summary>
    [TypeLibTypeAttribute(((short)(2)))]
    [ClassInterfaceAttribute(((short)(0)))]
    [GuidAttribute("90454B05-70C6-49C8-A225-BFC9DBC33F13")]
    [ComImport()]
    public class DirItemsClass : IDirItems, DirItems, System.Collections.IEnumerable {
        
        /// <summary>
        /// The method has no managed body: it is extern and runtime-implemented, and the call is
        /// forwarded to the COM object. It repeats the DispId and the marshaler from IDirItems, so
        /// calling it on the class has the same effect as calling it through the interface.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(-4)]
        [TypeLibFuncAttribute(((short)(1)))]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler" +
            ", CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d" +
            "50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// The flags add FNonExtensible to the dual and dispatchable flags. Declaration order sets the
    /// vtable layout, so the DispIds do not follow that order (ValidFrom with DispId 9 sits between
    /// DispIds 3 and 4). Reordering, inserting or removing members would send calls to the wrong
    /// COM slots even when every DispId still matches.
    /// </summary>
    [TypeLibTypeAttribute(((short)(4288)))]
    [GuidAttribute("98D91670-2BF1-441C-8997-650087E9F3AA")]
    [ComImport()]
    public interface ICertificate {
        
        /// <summary>
        /// Each string property is converted to a BSTR in both directions. The getter and setter
        /// share one DispId, and IDispatch tells them apart by whether the call is a property get
        /// or a property put.
        /// </summary>
        [DispIdAttribute(1)]
        string Country {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(1)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(2)]
        string State {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(2)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(2)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(3)]
        string Locality {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(3)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(3)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// A DateTime crosses the COM boundary as an OLE Automation DATE by default, so its value
        /// is limited to the range and precision that type can hold.
        /// </summary>
        [DispIdAttribute(9)]
        System.DateTime ValidFrom {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(9)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(9)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(4)]
        string Organization {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(4)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(4)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(5)]
        string Unit {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(5)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(5)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(6)]
        string CommonName {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(6)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(6)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(7)]
        string Email {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(7)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(7)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// ValidTo uses DispId 12, which is out of sequence with the nearby members. The value has
        /// to stay as declared for late-bound calls to reach this property.
        /// </summary>
        [DispIdAttribute(12)]
        System.DateTime ValidTo {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(12)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(12)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// The getter is read-only and returns a second ICertificate, marshaled as an interface
        /// pointer and wrapped in its own runtime-callable wrapper. Reading properties on the
        /// result is a separate set of COM calls on that object.
        /// </summary>
        [DispIdAttribute(13)]
        ICertificate Issuer {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(13)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Version, SerialNumber and Handle are 32-bit signed integers on the COM side. Both
        /// directions pass the value with no conversion.
        /// </summary>
        [DispIdAttribute(14)]
        int Version {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(14)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(14)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(15)]
        int SerialNumber {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(15)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(15)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// BitCount is declared as short, so it maps to a 16-bit integer across COM, and values set
        /// from managed code must fit between -32768 and 32767.
        /// </summary>
        [DispIdAttribute(17)]
        short BitCount {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(17)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(17)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(22)]
        string FriendlyName {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(22)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(22)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(25)]
        int Handle {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(25)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(25)]
            [param: In()]
            set;
        }
        
        [DispIdAttribute(28)]
        string Text {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(28)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(28)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// PrivateKey and PublicKey are exchanged as BSTR text in both directions, like the other
        /// string properties. Their getters and setters cross the boundary as plain strings.
        /// </summary>
        [DispIdAttribute(29)]
        string PrivateKey {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(29)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(29)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(30)]
        string PublicKey {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(30)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // Only this setter carries TypeLibFunc 65, which combines FRestricted and FHidden. The
            // getter for the same DispId has no flags, so the two accessors of PublicKey are
            // marked differently.
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [TypeLibFuncAttribute(((short)(65)))]
            [DispIdAttribute(30)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispIdAttribute(31)]
        string Data {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(31)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(31)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// The properties from here through PublicKeyRSA1 are get-only, so this interface offers no
        /// way to assign them from managed code.
        /// </summary>
        [DispIdAttribute(32)]
        string PublicKeyOpenSSH {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(32)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(33)]
        string PublicKeySSH {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(33)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A bool in a COM interface signature defaults to VARIANT_BOOL marshaling. The runtime
        /// converts the COM true value (-1) and false value (0) to a managed bool.
        /// </summary>
        [DispIdAttribute(34)]
        bool HasPrivateKey {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(34)]
            get;
        }
        
        [DispIdAttribute(35)]
        string PublicKeyRSA1 {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(35)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// DispId -552 is the standard DISPID_ABOUTBOX slot. The method takes no arguments and
        /// returns nothing.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(-552)]
        void About();
        
        /// <summary>
        /// Filename is passed as a BSTR. Password is marshaled as a VARIANT and is marked Optional,
        /// so C# callers may omit it and the runtime then passes Type.Missing, which reaches COM as
        /// a missing-parameter VARIANT. Save, LoadKey, SaveKey and Export have this same parameter
        /// pattern, with DispIds 11, 16, 20 and 21.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(10)]
        void Load([MarshalAs(UnmanagedType.BStr)] string Filename, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Password);
        
        /// <summary>
        /// Save has the same signature as Load. Only the DispId and the vtable position tell the
        /// two calls apart.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(11)]
        void Save([MarshalAs(UnmanagedType.BStr)] string Filename, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Password);
        
        /// <summary>
        /// LoadKey repeats the Filename and optional Password VARIANT pattern under DispId 16.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(16)]
        void LoadKey([MarshalAs(UnmanagedType.BStr)] string Filename, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Password);
        
        /// <summary>
        /// KeyType is an object marshaled as a VARIANT, so any boxed value or an omitted argument
        /// can be passed. The COM side decides how to read it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(18)]
        void GenerateKey([In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object KeyType);
        
        /// <summary>
        /// Request takes only a BSTR file name and has no optional password argument, unlike the
        /// other file methods.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(19)]
        void Request([MarshalAs(UnmanagedType.BStr)] string Filename);
        
        /// <summary>
        /// SaveKey uses DispId 20 and has the same Filename and optional Password pattern as Load.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(20)]
        void SaveKey([MarshalAs(UnmanagedType.BStr)] string Filename, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Password);
        
        /// <summary>
        /// Export has the same Filename and optional Password VARIANT pattern as Save.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(21)]
        void Export([MarshalAs(UnmanagedType.BStr)] string Filename, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object Password);
        
        /// <summary>
        /// Generate takes no arguments and returns nothing, so any result it has can only be seen
        /// through later property reads on this object.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(23)]
        void Generate();
        
        /// <summary>
        /// OwnerHwnd is an optional VARIANT, not an IntPtr. A window handle must be boxed to pass
        /// it, and omitting it sends a missing-parameter VARIANT.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispIdAttribute(24)]
        void Show([MarshalAs(UnmanagedType.BStr)] string Title, [In()] [Optional()] [MarshalAs(UnmanagedType.Struct)] object OwnerHwnd);
        
        /// <summary>
        /// SerialNumberHex and SerialNumberDec are read-only BSTR strings and are separate from the
        /// int SerialNumber property. They have their own DispIds, 36 and 37.
        /// </summary>
        [DispIdAttribute(36)]
        string SerialNumberHex {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(36)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(37)]
        string SerialNumberDec {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(37)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// The Issuer-prefixed properties from here to the end are get-only strings with DispIds 38
        /// through 45. They are declared as plain members of this interface and are not read
        /// through the Issuer object.
        /// </summary>
        [DispIdAttribute(38)]
        string IssuerCountry {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(38)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(39)]
        string IssuerState {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(39)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(40)]
        string IssuerLocality {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(40)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(41)]
        string IssuerOrganization {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(41)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(42)]
        string IssuerUnit {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(42)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(43)]
        string IssuerCommonName {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(43)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(44)]
        string IssuerEmail {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(44)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispIdAttribute(45)]
        string IssuerText {
            [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispIdAttribute(45)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
    
    /// <summary>
    /// The numeric values cross COM as ints, so they must keep these exact numbers. Adding,
    /// removing or renumbering a member changes which code the COM side receives.
    /// </summary>
    public enum AuthenticationsEnum : int {
        authBoth = 0,
        authPassword = 1,
        authCertificate = 2,
    }
    
    /// <summary>
    /// fmtAuto is 0, the default value of the enum type, so an uninitialized DirFormats field holds
    /// fmtAuto.
    /// </summary>
    public enum DirFormats : int {
        fmtAuto = 0,
        fmtUNIX = 1,
        fmtWindows = 2,
        fmtVShell = 3,
        fmtMVS = 4,
        fmtTandem = 5,
        fmtGXS = 6,
        fmtOS2 = 7,
    }
    
    /// <summary>
    /// The values run from 0 to 4 with no gaps. Any other integer received from COM still casts to
    /// this type without an error, so code that switches on it needs a default branch.
    /// </summary>
    public enum DirItemTypes : int {
        typeDirectory = 0,
        typeSymlink = 1,
        typeFile = 2,
        typeTemporary = 3,
        typeUnknown = 4,
    }
    
    /// <summary>
    /// The values skip 8 and 9 and go on from 10, so each member's number must be kept as written
    /// and cannot be derived from its position in the list.
    /// </summary>
    public enum EncryptionsEnum : int {
        encAny = 0,
        encDES = 1,
        enc3DES = 2,
        encAES = 3,
        encBLOWFISH = 4,
        encAES128 = 5,
        encAES192 = 6,
        encAES256 = 7,
        /// <summary>
        /// encDH is set to 10, not 8, and the members that follow count up from there: encADH is 11
        /// and encIDEA is 14.
        /// </summary>
        encDH = 10,
        encADH = 11,
        encRC2 = 12,
        encRC4 = 13,
        encIDEA = 14,
    }
    
    /// <summary>
    /// As with the other enums, 0 (iCRC) is the default value, and the values are exchanged as
    /// plain ints.
    /// </summary>
    public enum IntegrityCheckEnum : int {
        iCRC = 0,
        iMD5 = 1,
        iSHA1 = 2,
    }
}

/*
 * Exposes a COM class to .NET as a class whose members have no managed body: each extern call is
 * passed by the runtime to the COM object created under the Guid, and results and errors come back
 * from that object. Most arguments are marshaled as VARIANTs, so callers may leave optional ones
 * out. Each DispId must match the dispatch identifier that the COM type library gives that member.
 * Events raised by the object reach .NET handlers through the event interface named in
 * ComSourceInterfaces. The managed side keeps no state, and nothing here enforces an order of
 * calls.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace eldeLia
{
    [ComImport]
    [Guid("FE5B9A96-B1A7-4E8B-9713-115F51088981")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("eldeLia._IcalnoNexComEvents\0\0")]
    public partial class calnoNexComClass : IcalnoNexCom, calnoNexCom, _IcalnoNexComEvents_Event
    {
        /// <summary>
        /// SpecialName marks this as the getter of an indexed ErrorText property keyed by an int,
        /// and the BSTR the COM object returns is converted to a .NET string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(37)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ErrorText(int ErrorNum);

        /// <summary>
        /// Each object parameter is marshaled as a VARIANT. One that is left out reaches the COM
        /// object as Type.Missing, a VT_ERROR carrying DISP_E_PARAMNOTFOUND, so the object decides
        /// the default for Hostname, Port or Protocol.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Connect([MarshalAs(UnmanagedType.Struct)][In][Optional] object Hostname, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Port, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Protocol);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Disconnect([MarshalAs(UnmanagedType.Struct)][In][Optional] object WaitLogoff);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void PutFile([MarshalAs(UnmanagedType.Struct)][In][Optional] object LocalFile, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void GetFile([MarshalAs(UnmanagedType.Struct)][In][Optional] object LocalPath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemoteFile);

        /// <summary>
        /// Data is a required string marshaled as a BSTR, unlike the optional VARIANTs, so only
        /// RemoteFile may be left out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void PutData([MarshalAs(UnmanagedType.BStr)] string Data, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemoteFile);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void GetData([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemoteFile);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern void MakeDir([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern void RemoveDir([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        /// <summary>
        /// NewRemotePath comes first and is required, while OldRemotePath comes second and is
        /// optional. Callers must not pass them in old-then-new order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern void Rename([MarshalAs(UnmanagedType.BStr)] string NewRemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object OldRemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(23)]
        public virtual extern void DeleteFile([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern void ListDir([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern void ListNames([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern void Abort();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern void RawSend([MarshalAs(UnmanagedType.BStr)] string Data);

        /// <summary>
        /// All three parameters are optional VARIANTs, so a call with no arguments is valid at the
        /// interop level, and the COM object handles the missing values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(43)]
        public virtual extern void GetFiles([MarshalAs(UnmanagedType.Struct)][In][Optional] object LocalPath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object MaxLevel);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        public virtual extern void PutFiles([MarshalAs(UnmanagedType.Struct)][In][Optional] object LocalPath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object MaxLevel);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern void DeleteFiles([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object MaxLevel);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        public virtual extern void LoopFiles([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object MaxLevel);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        public virtual extern void AppendFile([MarshalAs(UnmanagedType.Struct)][In][Optional] object LocalFile, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        /// <summary>
        /// It has the same argument shape as PutData: a required Data string and an optional
        /// RemoteFile.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        public virtual extern void AppendData([MarshalAs(UnmanagedType.BStr)] string Data, [MarshalAs(UnmanagedType.Struct)][In][Optional] object RemoteFile);

        /// <summary>
        /// DispId -552 is the standard COM DISPID_ABOUTBOX identifier for an About box method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void About();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(51)]
        public virtual extern void ClearCommandChannel();

        /// <summary>
        /// Type and RemotePath are required, while FileStart and FileLength are optional VARIANTs,
        /// so a caller can ask for a range or leave it to the object. The check value comes back as
        /// a string, not a number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(52)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string RemoteCRC(IntegrityCheckEnum Type, [MarshalAs(UnmanagedType.BStr)] string RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object FileStart, [MarshalAs(UnmanagedType.Struct)][In][Optional] object FileLength);

        /// <summary>
        /// It has the same argument shape as RemoteCRC, but the path is a local one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string LocalCRC(IntegrityCheckEnum Type, [MarshalAs(UnmanagedType.BStr)] string LocalPath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object FileStart, [MarshalAs(UnmanagedType.Struct)][In][Optional] object FileLength);

        /// <summary>
        /// The result is a plain int, not a VARIANT, and the COM object defines its meaning.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(54)]
        public virtual extern int CheckDir([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(55)]
        public virtual extern void SetAttributes([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Size, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Uid, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Gid, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Permissions, [MarshalAs(UnmanagedType.Struct)][In][Optional] object AccessTime, [MarshalAs(UnmanagedType.Struct)][In][Optional] object ModificationTime);

        /// <summary>
        /// This matches SetAttributes, except that the size is passed as two optional VARIANT
        /// parts, SizeLo and SizeHi, in place of one Size.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(56)]
        public virtual extern void SetAttributes64([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [MarshalAs(UnmanagedType.Struct)][In][Optional] object SizeLo, [MarshalAs(UnmanagedType.Struct)][In][Optional] object SizeHi, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Uid, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Gid, [MarshalAs(UnmanagedType.Struct)][In][Optional] object Permissions, [MarshalAs(UnmanagedType.Struct)][In][Optional] object AccessTime, [MarshalAs(UnmanagedType.Struct)][In][Optional] object ModificationTime);

        /// <summary>
        /// FollowSymLink is a plain bool with a C# default of false, not a VARIANT. Leaving it out
        /// sends false, not a missing-parameter marker.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(57)]
        public virtual extern void GetAttributes([MarshalAs(UnmanagedType.Struct)][In][Optional] object RemotePath, [In] bool FollowSymLink = false);

        /// <summary>
        /// No parameter here is Optional, so both paths must be given. RemotePos and Size are
        /// 32-bit ints, so values above 2,147,483,647 need GetFileAt64.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(61)]
        public virtual extern void GetFileAt([MarshalAs(UnmanagedType.Struct)] object LocalPath, [MarshalAs(UnmanagedType.Struct)] object RemoteFile, int RemotePos, int Size);

        /// <summary>
        /// Each 64-bit value travels as two ints. Read as Hi times 2^32 plus Lo taken unsigned, a
        /// position of 5,000,000,000 is RemotePosHi 1 and RemotePosLo 705,032,704. A Lo half above
        /// 2,147,483,647, such as 3,000,000,000, must be passed as the negative int -1,294,967,296.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(62)]
        public virtual extern void GetFileAt64([MarshalAs(UnmanagedType.Struct)] object LocalPath, [MarshalAs(UnmanagedType.Struct)] object RemoteFile, int RemotePosLo, int RemotePosHi, int SizeLo, int SizeHi);

        /// <summary>
        /// Both paths are required and the remote position is a 32-bit int. There is no Size
        /// argument, unlike GetFileAt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(63)]
        public virtual extern void PutFileAt([MarshalAs(UnmanagedType.Struct)] object LocalFile, [MarshalAs(UnmanagedType.Struct)] object RemotePath, int RemotePos);

        /// <summary>
        /// The remote position is passed as a Lo/Hi int pair, split the same way as in GetFileAt64.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(64)]
        public virtual extern void PutFileAt64([MarshalAs(UnmanagedType.Struct)] object LocalFile, [MarshalAs(UnmanagedType.Struct)] object RemotePath, int RemotePosLo, int RemotePosHi);
    }
}

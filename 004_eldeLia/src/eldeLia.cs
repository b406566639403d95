/*
 * Declares the managed side of a COM component. It has integer enums for protocol, language,
 * connection state, proxy, transfer mode and time zone. A dual command interface connects, moves
 * files and in-memory data, manages remote directories, computes checksums and sets file
 * attributes. A notify interface declares the events a handler receives, such as StateChange,
 * Progress, ListItems, FTPReply and Done. Most commands return nothing, so a caller reads outcomes
 * through those callbacks. No type here holds state or code, and all behaviour sits behind the COM
 * object these interfaces bind to.
 */
using System;
using System.Runtime.InteropServices;

#pragma warning disable 0168
#pragma warning disable 0169
#pragma warning disable 1591

namespace eldeLia
{
   // API Konstanten des Typs ProtocolsEnum
   public enum ProtocolsEnum
   {
      /// <summary>
      /// Connect takes its Protocol argument as an untyped VARIANT, so nothing in that signature
      /// ties it to this enum and any integer can be passed there.
      /// </summary>
      FTP = 0,  
      SFTP = 1,  
      FTPSnodata = 2,  
      FTPSwithdata = 3,  
      FTPSimplicit = 4,  
   }

   // API Konstanten des Typs LanguageEnum
   public enum LanguageEnum
   {
      /// <summary>
      /// 1031 and 1050 match the Windows locale identifiers for German and Croatian, while English
      /// uses 0 rather than its own locale identifier.
      /// </summary>
      lngEnglish = 0,  
      lngGerman = 1031,  
      lngCroatian = 1050,  
   }

   // API Konstanten des Typs StatesEnum
   public enum StatesEnum
   {
      /// <summary>
      /// The values run from 0 to 26 without gaps, and StateChange hands a handler the previous
      /// state as this type, so renumbering a member changes what a handler sees.
      /// </summary>
      Disconnected = 0,  
      Connecting = 1,  
      Encrypting = 2,  
      LogonInProgress = 3,  
      Connected = 4,  
      GettingDataChannel = 5,  
      ConnectingDataChannel = 6,  
      ChangingDirectory = 7,  
      CheckRemoteSize = 8,  
      SettingRestPosition = 9,  
      MakingDirectory = 10,  
      RemovingFile = 11,  
      RenamingFile = 12,  
      SettingTransferMode = 13,  
      ListingDirectory = 14,  
      Receiving = 15,  
      Sending = 16,  
      Executing = 17,  
      /// <summary>
      /// The numbers do not follow the order in which states happen: ProxyConnecting is 18 although
      /// proxying belongs to connecting. So a test such as state &gt; Connected does not mean
      /// "further along".
      /// </summary>
      ProxyConnecting = 18,  
      Disconnecting = 19,  
      SettingDataChannel = 20,  
      ClearingCommandChannel = 21,  
      SettingCompression = 22,  
      CalculatingRemoteCRC = 23,  
      CheckRemoteDir = 24,  
      GettingAttributes = 25,  
      SettingAttributes = 26,  
   }

   // API Konstanten des Typs ProxyTypes
   public enum ProxyTypes
   {
      /// <summary>
      /// The values 0 to 6 are one block and 100 to 102 a second, with nothing between 7 and 99.
      /// Range checks must allow for that gap.
      /// </summary>
      ProxyNone = 0,  
      ProxySocks4 = 1,  
      ProxySocks5 = 2,  
      ProxyWEBStandard = 3,  
      ProxyRelay = 4,  
      ProxySocks4a = 5,  
      ProxyWindows = 6,  
      /// <summary>
      /// These three sit in their own numeric range starting at 100, apart from the socket-style
      /// proxies above.
      /// </summary>
      ProxyFTPSite = 100,  
      ProxyFTPOpen = 101,  
      ProxyFTPUser = 102,  
   }

   // API Konstanten des Typs TransferModesEnum
   public enum TransferModesEnum
   {
      /// <summary>
      /// Binary is 0, the value an uninitialised field of this enum holds.
      /// </summary>
      Binary = 0,  
      AscII = 1,  
   }

   // API Konstanten des Typs TimezonesEnum
   public enum TimezonesEnum
   {
      /// <summary>
      /// ZoneLocal is 0, so a default value of this type means local time.
      /// </summary>
      ZoneLocal = 0,  
      ZoneUTC = 1,  
   }

   // API Macro IcalnoNexCom
   [ComImport]
   [Guid("BDF42A38-F9C0-43D7-B5CF-EEC306EC3B88")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual |
                TypeLibTypeFlags.FDispatchable)]
   public interface IcalnoNexCom
   {
      /// <summary>
      /// Because the interface is imported and dual, early-bound calls go through vtable slots
      /// taken from the order of declaration, while late-bound calls use the DispId. Members must
      /// therefore keep this order and these ids. get_ErrorText is a property getter exposed as a
      /// method, turning an error number into a BSTR message.
      /// </summary>
      [DispId(37)]
      [return: MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      string get_ErrorText([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ErrorNum);
      /// <summary>
      /// Every argument is an optional VARIANT, so a caller may pass Type.Missing for any of them.
      /// The component then receives it as not supplied.
      /// </summary>
      [DispId(1)]
      void Connect([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Hostname, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Port, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Protocol);
      /// <summary>
      /// WaitLogoff is optional like the Connect arguments and travels as a VARIANT.
      /// </summary>
      [DispId(2)]
      void Disconnect([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object WaitLogoff);
      /// <summary>
      /// PutFile has DispId 10 but is declared before GetFile with 9. Slot order comes from
      /// declaration order, not from the ids.
      /// </summary>
      [DispId(10)]
      void PutFile([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(9)]
      void GetFile([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemoteFile);
      /// <summary>
      /// Data is a required BSTR and comes first. Only the remote target is optional.
      /// </summary>
      [DispId(12)]
      void PutData([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Data, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemoteFile);
      [DispId(11)]
      void GetData([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemoteFile);
      [DispId(21)]
      void MakeDir([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(22)]
      void RemoveDir([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      /// <summary>
      /// The new name is required and comes first, and the old path is optional and second. This is
      /// the reverse of the usual old-then-new order, so arguments are easy to swap.
      /// </summary>
      [DispId(25)]
      void Rename([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string NewRemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object OldRemotePath);
      [DispId(23)]
      void DeleteFile([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(24)]
      void ListDir([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(31)]
      void ListNames([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      /// <summary>
      /// Abort takes no arguments.
      /// </summary>
      [DispId(38)]
      void Abort();
      /// <summary>
      /// RawSend passes Data as a BSTR exactly as given.
      /// </summary>
      [DispId(39)]
      void RawSend([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Data);
      /// <summary>
      /// MaxLevel is one more optional VARIANT. PutFiles, DeleteFiles and LoopFiles take it in the
      /// same last position.
      /// </summary>
      [DispId(43)]
      void GetFiles([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object MaxLevel);
      [DispId(44)]
      void PutFiles([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object MaxLevel);
      [DispId(45)]
      void DeleteFiles([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object MaxLevel);
      [DispId(46)]
      void LoopFiles([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object MaxLevel);
      [DispId(47)]
      void AppendFile([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(48)]
      void AppendData([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Data, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemoteFile);
      /// <summary>
      /// -552 is the standard OLE dispatch id for an About box, so late-bound hosts can find this
      /// member by that id.
      /// </summary>
      [DispId((-552))]
      void About();
      [DispId(51)]
      void ClearCommandChannel();
      /// <summary>
      /// The enum is marshalled as a 4-byte integer and the checksum comes back as a BSTR.
      /// FileStart and FileLength are optional, as in LocalCRC.
      /// </summary>
      [DispId(52)]
      [return: MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      string RemoteCRC([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] IntegrityCheckEnum Type, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object FileStart, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object FileLength);
      [DispId(53)]
      [return: MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      string LocalCRC([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] IntegrityCheckEnum Type, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object FileStart, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object FileLength);
      /// <summary>
      /// CheckDir is the only command that returns an integer. It is marshalled as I4.
      /// </summary>
      [DispId(54)]
      [return: MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)]
      int CheckDir([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath);
      [DispId(55)]
      void SetAttributes([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Size, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Uid, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Gid, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Permissions, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object AccessTime, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object ModificationTime);
      /// <summary>
      /// Sizes above 32 bits are split into two ints, with size = ((long)SizeHi &lt;&lt; 32) |
      /// (uint)SizeLo. For 5,000,000,000 bytes, SizeHi is 1 and SizeLo is 705,032,704. For
      /// 3,000,000,000, SizeHi is 0 and SizeLo is negative as an int, so it must be read as
      /// unsigned.
      /// </summary>
      [DispId(56)]
      void SetAttributes64([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object SizeLo, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object SizeHi, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Uid, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Gid, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object Permissions, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object AccessTime, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object ModificationTime);
      /// <summary>
      /// FollowSymLink uses a C# default of false, so callers that omit it send false.
      /// </summary>
      [DispId(57)]
      void GetAttributes([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)][In][Optional()]  object RemotePath, [In] bool FollowSymLink = false);
      /// <summary>
      /// RemotePos and Size are plain 32-bit ints, so this form cannot address positions past
      /// 2,147,483,647. GetFileAt64 exists for that.
      /// </summary>
      [DispId(61)]
      void GetFileAt([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object RemoteFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int RemotePos, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int Size);
      /// <summary>
      /// Position and size each come as Lo/Hi pairs, built as in SetAttributes64. Only RemotePosLo
      /// carries an explicit marshal attribute, and the other ints default to I4 as well.
      /// </summary>
      [DispId(62)]
      void GetFileAt64([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object LocalPath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object RemoteFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int RemotePosLo, int RemotePosHi, int SizeLo, int SizeHi);
      /// <summary>
      /// LocalFile and RemotePath are required VARIANTs here, not optional. RemotePos is limited to
      /// 32 bits as in GetFileAt.
      /// </summary>
      [DispId(63)]
      void PutFileAt([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int RemotePos);
      [DispId(64)]
      void PutFileAt64([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]  object RemotePath, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int RemotePosLo, int RemotePosHi);
   }

   // API Macro IwodFtpNotify
   [ComImport]
   [Guid("F1D62E9B-74B2-4278-8AD4-F2BBDBAB7E22")]
   [InterfaceType(ComInterfaceType.InterfaceIsDual)]
   [TypeLibType(TypeLibTypeFlags.FDual |
                TypeLibTypeFlags.FDispatchable)]
   public interface IwodFtpNotify
   {
      /// <summary>
      /// A handler implements this interface to receive events. As with the command interface,
      /// early-bound calls follow declaration order, so members must not be reordered even though
      /// the DispIds are not sorted. Each event passes the sending object as Owner.
      /// </summary>
      [DispId(1)]
      void Connected([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ErrorCode, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
      [DispId(2)]
      void Disconnected([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner);
      /// <summary>
      /// Only the previous state is passed, as a StatesEnum value.
      /// </summary>
      [DispId(3)]
      void StateChange([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, StatesEnum OldState);
      /// <summary>
      /// Accept is passed by reference, so the value the handler leaves in it is what goes back to
      /// the caller.
      /// </summary>
      [DispId(4)]
      void HostFingerprint([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Fingerprint, ref bool Accept);
      /// <summary>
      /// Accept is written back here too, alongside the error code and text passed in with the
      /// certificate.
      /// </summary>
      [DispId(5)]
      void HostCertificate([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ICertificate Cert, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ErrorCode, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText, ref bool Accept);
      /// <summary>
      /// Position and Total are 32-bit. Progress64 carries the same pair split into Lo/Hi halves
      /// for larger totals.
      /// </summary>
      [DispId(6)]
      void Progress([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int Position, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int Total);
      [DispId(7)]
      void ListItems([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string FileInfo);
      [DispId(8)]
      void Done([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ErrorCode, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
      [DispId(10)]
      void ClientCertRequired([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner);
      /// <summary>
      /// FTP reply codes are three-digit numbers, so they fit the 16-bit ReplyCode marshalled as
      /// I2.
      /// </summary>
      [DispId(11)]
      void FTPReply([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Command, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I2)] Int16 ReplyCode, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ReplyText);
      /// <summary>
      /// Command is a ref BSTR, so a handler can replace the text and the changed string is
      /// returned across the call.
      /// </summary>
      [DispId(12)]
      void PreTranslateCommand([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Command);
      /// <summary>
      /// Both the code and the text are ref, so a handler may rewrite either before the call
      /// returns.
      /// </summary>
      [DispId(13)]
      void PreTranslateReply([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I2)] ref Int16 Code, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Reply);
      /// <summary>
      /// LocalFile, RemoteFile and Skip are all ref, so a handler can redirect an item's paths or
      /// set Skip on its return.
      /// </summary>
      [DispId(14)]
      void LoopItem([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string RemoteFile, DirItemTypes ItemType, ref bool Skip);
      /// <summary>
      /// Only ErrorCode is ref, while the paths and text are read-only inputs. A handler can change
      /// the code but not the names.
      /// </summary>
      [DispId(15)]
      void LoopError([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string LocalFile, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string RemoteFile, DirItemTypes ItemType, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int ErrorCode, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ErrorText);
      /// <summary>
      /// Each value is rebuilt as ((long)Hi &lt;&lt; 32) | (uint)Lo. For example, PositionHi 1 and
      /// PositionLo 0 mean 4,294,967,296.
      /// </summary>
      [DispId(16)]
      void Progress64([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int PositionLo, int PositionHi, int TotalLo, int TotalHi);
      /// <summary>
      /// Attributes has DispId 9 but sits after Progress64 with 16, so the slot follows its place
      /// in the list. DateTime parameters marshal as COM DATE values by default.
      /// </summary>
      [DispId(9)]
      void Attributes([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int Size, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int Uid, int Gid, int Permissions, System.DateTime AccessTime, System.DateTime ModificationTime);
      [DispId(17)]
      void Attributes64([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.I4)] int SizeLo, int SizeHi, int Uid, int Gid, int Permissions, System.DateTime AccessTime, System.DateTime ModificationTime);
      /// <summary>
      /// FileData is [In, Out] and passed by reference, so a handler's changes to the array are
      /// returned across the call.
      /// </summary>
      [DispId(18)]
      void FileTransferData([MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] calnoNexCom Owner, [In, Out] ref System.Array FileData);
   }
}

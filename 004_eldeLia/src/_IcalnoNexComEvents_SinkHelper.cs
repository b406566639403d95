/*
 * Forwards each callback of the _IcalnoNexComEvents interface to a matching public delegate field,
 * so .NET handlers can receive events raised through that interface. Each interface method checks
 * its own field and, when it is set, calls it with the same arguments, including ref arguments;
 * when it is null, the call returns and does nothing. Code elsewhere in the assembly builds the
 * instance through the internal constructor, then assigns the delegate fields it needs. The
 * m_dwCookie field is not read here and is left to that outside code.
 */
namespace eldeLia
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// ClassInterfaceType.None stops COM from getting a generated class interface, so COM callers
    /// see this object only through the event interface it implements.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class _IcalnoNexComEvents_SinkHelper : _IcalnoNexComEvents
    {
        /// <summary>
        /// Every delegate field is public and starts as null, and a null field simply drops its
        /// event; a delegate that combines several handlers runs them in order.
        /// </summary>
        public _IcalnoNexComEvents_ConnectedEventHandler m_ConnectedDelegate;
        public _IcalnoNexComEvents_DisconnectedEventHandler m_DisconnectedDelegate;
        public _IcalnoNexComEvents_StateChangeEventHandler m_StateChangeDelegate;
        public _IcalnoNexComEvents_HostFingerprintEventHandler m_HostFingerprintDelegate;
        public _IcalnoNexComEvents_HostCertificateEventHandler m_HostCertificateDelegate;
        public _IcalnoNexComEvents_ProgressEventHandler m_ProgressDelegate;
        public _IcalnoNexComEvents_ListItemsEventHandler m_ListItemsDelegate;
        public _IcalnoNexComEvents_DoneEventHandler m_DoneDelegate;
        public _IcalnoNexComEvents_AttributesEventHandler m_AttributesDelegate;
        public _IcalnoNexComEvents_ClientCertRequiredEventHandler m_ClientCertRequiredDelegate;
        public _IcalnoNexComEvents_FTPReplyEventHandler m_FTPReplyDelegate;
        public _IcalnoNexComEvents_PreTranslateCommandEventHandler m_PreTranslateCommandDelegate;
        public _IcalnoNexComEvents_PreTranslateReplyEventHandler m_PreTranslateReplyDelegate;
        public _IcalnoNexComEvents_LoopItemEventHandler m_LoopItemDelegate;
        public _IcalnoNexComEvents_LoopErrorEventHandler m_LoopErrorDelegate;
        public _IcalnoNexComEvents_Progress64EventHandler m_Progress64Delegate;
        public _IcalnoNexComEvents_Attributes64EventHandler m_Attributes64Delegate;
        public _IcalnoNexComEvents_FileTransferDataEventHandler m_FileTransferDataDelegate;

        /// <summary>
        /// Set to zero by the constructor; nothing in this class changes or reads it afterward.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// This check-then-invoke pattern is repeated by every callback below, each method using
        /// only its own field.
        /// </summary>
        public void Connected(int status, string msg)
        {
            if (m_ConnectedDelegate != null)
            {
                m_ConnectedDelegate(status, msg);
                return;
            }
            return;
        }
        public void Disconnected()
        {
            if (m_DisconnectedDelegate != null)
            {
                m_DisconnectedDelegate();
                return;
            }
            return;
        }

        public void StateChange(StatesEnum state)
        {
            if (m_StateChangeDelegate != null)
            {
                m_StateChangeDelegate(state);
                return;
            }
            return;
        }
        
        /// <summary>
        /// Because accept is passed by ref, a handler's choice flows back to the caller; with no
        /// handler, accept keeps whatever value the caller passed in. With several combined
        /// handlers, each sees the value the previous one left, so the last one decides.
        /// </summary>
        public void HostFingerprint(string fingerprint, ref bool accept)
        {
            if (m_HostFingerprintDelegate != null)
            {
                m_HostFingerprintDelegate(fingerprint, ref accept);
                return;
            }
            return;
        }

        /// <summary>
        /// Same ref flow as HostFingerprint: the certificate and error details go out unchanged,
        /// and only accept can come back altered.
        /// </summary>
        public void HostCertificate(ICertificate Certificate, int errorCode, string errorText, ref bool accept)
        {
            if (m_HostCertificateDelegate != null)
            {
                m_HostCertificateDelegate(Certificate, errorCode, errorText, ref accept);
                return;
            }
            return;
        }

        /// <summary>
        /// The two counts are passed on exactly as received, with no checking or summing here.
        /// </summary>
        public void Progress(int bytechunk, int bytestot)
        {
            if (m_ProgressDelegate != null)
            {
                m_ProgressDelegate(bytechunk, bytestot);
                return;
            }
            return;
        }

        public void ListItems(string line)
        {
            if (m_ListItemsDelegate != null)
            {
                m_ListItemsDelegate(line);
                return;
            }
            return;
        }

        public void Done(int status, string msg)
        {
            if (m_DoneDelegate != null)
            {
                m_DoneDelegate(status, msg);
                return;
            }
            return;
        }

        public void Attributes(int size, int uid, int gid, int permissions, DateTime accessTime, DateTime modificationTime)
        {
            if (m_AttributesDelegate != null)
            {
                m_AttributesDelegate(size, uid, gid, permissions, accessTime, modificationTime);
                return;
            }
            return;
        }

        public void ClientCertRequired()
        {
            if (m_ClientCertRequiredDelegate != null)
            {
                m_ClientCertRequiredDelegate();
                return;
            }
            return;
        }

        public void FTPReply(string command, short code, string replyText)
        {
            if (m_FTPReplyDelegate != null)
            {
                m_FTPReplyDelegate(command, code, replyText);
                return;
            }
            return;
        }

        /// <summary>
        /// A handler may assign a new string to command, and that string replaces the caller's own;
        /// without a handler the command comes back untouched.
        /// </summary>
        public void PreTranslateCommand(ref string command)
        {
            if (m_PreTranslateCommandDelegate != null)
            {
                m_PreTranslateCommandDelegate(ref command);
                return;
            }
            return;
        }

        /// <summary>
        /// Both code and msg are ref, so a handler can rewrite either or both before the caller
        /// goes on.
        /// </summary>
        public void PreTranslateReply(ref short code, ref string msg)
        {
            if (m_PreTranslateReplyDelegate != null)
            {
                m_PreTranslateReplyDelegate(ref code, ref msg);
                return;
            }
            return;
        }

        /// <summary>
        /// localFile, remoteFile and skip can all be changed by the handler and are returned to the
        /// caller, while type is read-only here.
        /// </summary>
        public void LoopItem(ref string localFile, ref string remoteFile, DirItemTypes type, ref bool skip)
        {
            if (m_LoopItemDelegate != null)
            {
                m_LoopItemDelegate(ref localFile, ref remoteFile, type, ref skip);
                return;
            }
            return;
        }

        /// <summary>
        /// Only errorCode is ref, so among these arguments a handler can hand back just a changed
        /// code; the file names and text travel one way.
        /// </summary>
        public void LoopError(string localFile, string remoteFile, DirItemTypes type, ref int errorCode, string errorText)
        {
            if (m_LoopErrorDelegate != null)
            {
                m_LoopErrorDelegate(localFile, remoteFile, type, ref errorCode, errorText);
                return;
            }
            return;
        }

        /// <summary>
        /// The four ints are forwarded unchanged, and nothing here joins the Lo and Hi halves; any
        /// handler that needs whole values must combine each pair itself.
        /// </summary>
        public void Progress64(int bytechunkLo, int bytechunkHi, int bytestotLo, int bytestotHi)
        {
            if (m_Progress64Delegate != null)
            {
                m_Progress64Delegate(bytechunkLo, bytechunkHi, bytestotLo, bytestotHi);
                return;
            }
            return;
        }
        /// <summary>
        /// Like Attributes, but with size split into sizeLo and sizeHi, which are passed through
        /// without being joined.
        /// </summary>
        public void Attributes64(int sizeLo, int sizeHi, int uid, int gid, int permissions, DateTime accessTime, DateTime modificationTime)
        {
            if (m_Attributes64Delegate != null)
            {
                m_Attributes64Delegate(sizeLo, sizeHi, uid, gid, permissions, accessTime, modificationTime);
                return;
            }
            return;
        }

        /// <summary>
        /// RawBytes is a ref Array, so a handler may swap in a different array, and the caller then
        /// sees that new one.
        /// </summary>
        public void FileTransferData(ref Array RawBytes)
        {
            if (m_FileTransferDataDelegate != null)
            {
                m_FileTransferDataDelegate(ref RawBytes);
                return;
            }
            return;
        }
        /// <summary>
        /// Internal, so only code in this assembly can create a sink; every delegate is cleared, so
        /// no event reaches a handler until a field is assigned.
        /// </summary>
        internal _IcalnoNexComEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ConnectedDelegate = null;
            m_DisconnectedDelegate = null;
            m_StateChangeDelegate = null;
            m_HostFingerprintDelegate = null;
            m_HostCertificateDelegate = null;
            m_ProgressDelegate = null;
            m_ListItemsDelegate = null;
            m_DoneDelegate = null;
            m_AttributesDelegate = null;
            m_ClientCertRequiredDelegate = null;
            m_FTPReplyDelegate = null;
            m_PreTranslateCommandDelegate = null;
            m_PreTranslateReplyDelegate = null;
            m_LoopItemDelegate = null;
            m_LoopErrorDelegate = null;
            m_Progress64Delegate = null;
            m_Attributes64Delegate = null;
            m_FileTransferDataDelegate = null;
            return;
        }
    }
}

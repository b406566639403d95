/*
 * Declares the .NET view of the calnoNexComClass COM object: calnoNexCom is the interface that new
 * calnoNexCom() turns into a calnoNexComClass instance, joining IcalnoNexCom with eighteen events.
 * ComEventInterface binds _IcalnoNexComEvents_Event to the source interface _IcalnoNexComEvents
 * and to _IcalnoNexComEvents_EventProvider, which the runtime creates to turn each event add and
 * remove into connection-point calls. The partial class lists the same events again so they can be
 * used on the class directly.
 */
using System.Runtime.InteropServices;

namespace eldeLia
{
    [ComImport]
    [Guid("BDF42A38-F9C0-43D7-B5CF-EEC306EC3B88")]
    [CoClass(typeof(calnoNexComClass))]
    public interface calnoNexCom : IcalnoNexCom, _IcalnoNexComEvents_Event
    {
    }

    /// <summary>
    /// The first type is the COM source interface the object raises events through, the second the
    /// provider class that handles subscriptions for it.
    /// </summary>
    [ComEventInterface(typeof(_IcalnoNexComEvents), typeof(_IcalnoNexComEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _IcalnoNexComEvents_Event
    {
        event _IcalnoNexComEvents_ConnectedEventHandler Connected;
        event _IcalnoNexComEvents_DisconnectedEventHandler Disconnected;
        event _IcalnoNexComEvents_StateChangeEventHandler StateChange;
        event _IcalnoNexComEvents_HostFingerprintEventHandler HostFingerprint;
        event _IcalnoNexComEvents_HostCertificateEventHandler HostCertificate;
        event _IcalnoNexComEvents_ProgressEventHandler Progress;
        event _IcalnoNexComEvents_ListItemsEventHandler ListItems;
        event _IcalnoNexComEvents_DoneEventHandler Done;
        event _IcalnoNexComEvents_AttributesEventHandler Attributes;
        event _IcalnoNexComEvents_ClientCertRequiredEventHandler ClientCertRequired;
        event _IcalnoNexComEvents_FTPReplyEventHandler FTPReply;
        event _IcalnoNexComEvents_PreTranslateCommandEventHandler PreTranslateCommand;
        event _IcalnoNexComEvents_PreTranslateReplyEventHandler PreTranslateReply;
        event _IcalnoNexComEvents_LoopItemEventHandler LoopItem;
        event _IcalnoNexComEvents_LoopErrorEventHandler LoopError;
        event _IcalnoNexComEvents_Progress64EventHandler Progress64;
        event _IcalnoNexComEvents_Attributes64EventHandler Attributes64;
        event _IcalnoNexComEvents_FileTransferDataEventHandler FileTransferData;
    }

    public partial class calnoNexComClass
    {
        /// <summary>
        /// Declared extern, so the accessors come from the runtime rather than from C# code; each
        /// event keeps the name and handler type it has in _IcalnoNexComEvents_Event.
        /// </summary>
        public virtual extern event _IcalnoNexComEvents_ConnectedEventHandler Connected;
        public virtual extern event _IcalnoNexComEvents_DisconnectedEventHandler Disconnected;
        public virtual extern event _IcalnoNexComEvents_StateChangeEventHandler StateChange;
        public virtual extern event _IcalnoNexComEvents_HostFingerprintEventHandler HostFingerprint;
        public virtual extern event _IcalnoNexComEvents_HostCertificateEventHandler HostCertificate;
        public virtual extern event _IcalnoNexComEvents_ProgressEventHandler Progress;
        public virtual extern event _IcalnoNexComEvents_ListItemsEventHandler ListItems;
        public virtual extern event _IcalnoNexComEvents_DoneEventHandler Done;
        public virtual extern event _IcalnoNexComEvents_AttributesEventHandler Attributes;
        public virtual extern event _IcalnoNexComEvents_ClientCertRequiredEventHandler ClientCertRequired;
        public virtual extern event _IcalnoNexComEvents_FTPReplyEventHandler FTPReply;
        public virtual extern event _IcalnoNexComEvents_PreTranslateCommandEventHandler PreTranslateCommand;
        public virtual extern event _IcalnoNexComEvents_PreTranslateReplyEventHandler PreTranslateReply;
        public virtual extern event _IcalnoNexComEvents_LoopItemEventHandler LoopItem;
        public virtual extern event _IcalnoNexComEvents_LoopErrorEventHandler LoopError;
        public virtual extern event _IcalnoNexComEvents_Progress64EventHandler Progress64;
        public virtual extern event _IcalnoNexComEvents_Attributes64EventHandler Attributes64;
        public virtual extern event _IcalnoNexComEvents_FileTransferDataEventHandler FileTransferData;
    }
}

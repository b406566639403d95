/*
 * Turns .NET event subscriptions into COM connection-point calls on one object. The connection
 * point is looked up lazily on the first add, and each add creates a fresh sink helper, advises it
 * to get a cookie, and stores the handler in that helper's field for the event. A remove searches
 * the helpers for the first whose field for that event equals the handler, unadvises it with its
 * cookie, and releases the connection point once no helper is left, so a later add looks it up
 * again. Every add, remove and Dispose runs under a lock on the provider, and Dispose unadvises
 * whatever helpers are still connected.
 */
namespace eldeLia
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    // Created by the runtime for calnoNexComClass (ComEventInterface of _IcalnoNexComEvents_Event):
    // a handler added connects a new _IcalnoNexComEvents_SinkHelper to the object's connection point,
    // a handler removed disconnects its sink helper again.
    internal sealed class _IcalnoNexComEvents_EventProvider : _IcalnoNexComEvents_Event, IDisposable
    {
        /// <summary>
        /// The COM object itself; the cast in the constructor throws if the object does not offer
        /// IConnectionPointContainer.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Null before the first add and again after the last remove or Dispose; Advise takes null
        /// as the cue to call Init.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// One helper per added handler, in order of adding; it is null exactly while
        /// m_ConnectionPoint is null, which Unadvise relies on.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;

        public _IcalnoNexComEvents_EventProvider(object obj)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)obj;
        }

        private void Init()
        {
            // The connection point is found by the GUID of the _IcalnoNexComEvents interface.
            Guid riid = typeof(_IcalnoNexComEvents).GUID;
            IConnectionPoint cp;
            m_ConnectionPointContainer.FindConnectionPoint(ref riid, out cp);
            m_ConnectionPoint = cp;
            m_aEventSinkHelpers = new ArrayList();
        }

        private void Advise(Action<_IcalnoNexComEvents_SinkHelper> setDelegate)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    Init();
                _IcalnoNexComEvents_SinkHelper helper = new _IcalnoNexComEvents_SinkHelper();
                int cookie;
                // The COM object keeps the helper to call back on; the cookie it returns is the
                // only way Unadvise can later disconnect this one helper.
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                // Only this event's field is set, so each helper carries one handler; adding the
                // same handler twice makes two helpers, each advised separately.
                setDelegate(helper);
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// getDelegate reads one event's field from a helper, and value is matched with Equals, so
        /// only the first matching helper is removed per call.
        /// </summary>
        private void Unadvise(Func<_IcalnoNexComEvents_SinkHelper, Delegate> getDelegate, Delegate value)
        {
            lock (this)
            {
                // A remove before any add, or after the connection point was released, does
                // nothing.
                if (m_aEventSinkHelpers == null)
                    return;
                for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
                {
                    _IcalnoNexComEvents_SinkHelper helper = (_IcalnoNexComEvents_SinkHelper)m_aEventSinkHelpers[i];
                    Delegate d = getDelegate(helper);
                    // Helpers created for other events have null in this field and are skipped.
                    if (d == null || !d.Equals(value))
                        continue;
                    // The method returns right after removing, so the loop never indexes past the
                    // shortened list.
                    m_aEventSinkHelpers.RemoveAt(i);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    // When the last helper goes, the connection point is released and both fields
                    // reset, so the next add starts over with Init.
                    if (m_aEventSinkHelpers.Count == 0)
                        Release();
                    return;
                }
            }
        }

        private void Release()
        {
            // Runs only after every helper has been unadvised, either by the last remove or by
            // Dispose's loop.
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
        }

        public void Dispose()
        {
            lock (this)
            {
                // Dispose before any add, after the last remove, or a second time finds no
                // connection point and returns.
                if (m_ConnectionPoint == null)
                    return;
                foreach (_IcalnoNexComEvents_SinkHelper helper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                Release();
            }
        }

        /// <summary>
        /// All eighteen events below follow one pattern: add advises a new helper holding the
        /// handler in that event's field, remove unadvises the first helper whose field for that
        /// event equals the handler.
        /// </summary>
        public event _IcalnoNexComEvents_ConnectedEventHandler Connected
        {
            add { Advise(h => h.m_ConnectedDelegate = value); }
            remove { Unadvise(h => h.m_ConnectedDelegate, value); }
        }

        public event _IcalnoNexComEvents_DisconnectedEventHandler Disconnected
        {
            add { Advise(h => h.m_DisconnectedDelegate = value); }
            remove { Unadvise(h => h.m_DisconnectedDelegate, value); }
        }

        public event _IcalnoNexComEvents_StateChangeEventHandler StateChange
        {
            add { Advise(h => h.m_StateChangeDelegate = value); }
            remove { Unadvise(h => h.m_StateChangeDelegate, value); }
        }

        public event _IcalnoNexComEvents_HostFingerprintEventHandler HostFingerprint
        {
            add { Advise(h => h.m_HostFingerprintDelegate = value); }
            remove { Unadvise(h => h.m_HostFingerprintDelegate, value); }
        }

        public event _IcalnoNexComEvents_HostCertificateEventHandler HostCertificate
        {
            add { Advise(h => h.m_HostCertificateDelegate = value); }
            remove { Unadvise(h => h.m_HostCertificateDelegate, value); }
        }

        public event _IcalnoNexComEvents_ProgressEventHandler Progress
        {
            add { Advise(h => h.m_ProgressDelegate = value); }
            remove { Unadvise(h => h.m_ProgressDelegate, value); }
        }

        public event _IcalnoNexComEvents_ListItemsEventHandler ListItems
        {
            add { Advise(h => h.m_ListItemsDelegate = value); }
            remove { Unadvise(h => h.m_ListItemsDelegate, value); }
        }

        public event _IcalnoNexComEvents_DoneEventHandler Done
        {
            add { Advise(h => h.m_DoneDelegate = value); }
            remove { Unadvise(h => h.m_DoneDelegate, value); }
        }

        public event _IcalnoNexComEvents_AttributesEventHandler Attributes
        {
            add { Advise(h => h.m_AttributesDelegate = value); }
            remove { Unadvise(h => h.m_AttributesDelegate, value); }
        }

        public event _IcalnoNexComEvents_ClientCertRequiredEventHandler ClientCertRequired
        {
            add { Advise(h => h.m_ClientCertRequiredDelegate = value); }
            remove { Unadvise(h => h.m_ClientCertRequiredDelegate, value); }
        }

        public event _IcalnoNexComEvents_FTPReplyEventHandler FTPReply
        {
            add { Advise(h => h.m_FTPReplyDelegate = value); }
            remove { Unadvise(h => h.m_FTPReplyDelegate, value); }
        }

        public event _IcalnoNexComEvents_PreTranslateCommandEventHandler PreTranslateCommand
        {
            add { Advise(h => h.m_PreTranslateCommandDelegate = value); }
            remove { Unadvise(h => h.m_PreTranslateCommandDelegate, value); }
        }

        public event _IcalnoNexComEvents_PreTranslateReplyEventHandler PreTranslateReply
        {
            add { Advise(h => h.m_PreTranslateReplyDelegate = value); }
            remove { Unadvise(h => h.m_PreTranslateReplyDelegate, value); }
        }

        public event _IcalnoNexComEvents_LoopItemEventHandler LoopItem
        {
            add { Advise(h => h.m_LoopItemDelegate = value); }
            remove { Unadvise(h => h.m_LoopItemDelegate, value); }
        }

        public event _IcalnoNexComEvents_LoopErrorEventHandler LoopError
        {
            add { Advise(h => h.m_LoopErrorDelegate = value); }
            remove { Unadvise(h => h.m_LoopErrorDelegate, value); }
        }

        public event _IcalnoNexComEvents_Progress64EventHandler Progress64
        {
            add { Advise(h => h.m_Progress64Delegate = value); }
            remove { Unadvise(h => h.m_Progress64Delegate, value); }
        }

        public event _IcalnoNexComEvents_Attributes64EventHandler Attributes64
        {
            add { Advise(h => h.m_Attributes64Delegate = value); }
            remove { Unadvise(h => h.m_Attributes64Delegate, value); }
        }

        public event _IcalnoNexComEvents_FileTransferDataEventHandler FileTransferData
        {
            add { Advise(h => h.m_FileTransferDataDelegate = value); }
            remove { Unadvise(h => h.m_FileTransferDataDelegate, value); }
        }
    }
}

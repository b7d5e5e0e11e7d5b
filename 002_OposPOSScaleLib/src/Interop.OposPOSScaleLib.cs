/*
 * Bridges COM connection-point events from a scale control object to .NET delegates. Each provider
 * casts the object it is given to IConnectionPointContainer and does not look up the connection
 * point until the first handler is added. Every add creates its own sink helper, advises it on the
 * connection point and stores it, along with its cookie, in a single list shared by all four event
 * kinds. Every remove finds the first helper holding an equal delegate and unadvises it; if that
 * was the last helper, it releases the connection point so the next add starts over. All adds and
 * removes lock on the provider instance.
 */
namespace OposPOSScaleLib
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Threading;
    
    
    internal sealed partial class _IOPOSPOSScaleEvents_EventProvider : System.Object, System.IDisposable
    {
        
        /// <summary>
        /// Looks up the connection point for the event interface and starts an empty helper list.
        /// Add methods call it under the lock whenever m_ConnectionPoint is null, so after a full
        /// teardown a later add rebuilds both.
        /// </summary>
        private void Init()
        {
            // The interface ID of the outgoing event interface; FindConnectionPoint takes it by ref.
            System.Guid eventInterfaceID = typeof(_IOPOSPOSScaleEvents).GUID;
            // If the container has no such connection point, the call throws before the list is
            // created, so both fields stay null and the next add tries again.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventInterfaceID, out m_ConnectionPoint);
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribes one DataEvent handler by giving it its own sink helper and its own advisement
        /// on the shared connection point.
        /// </summary>
        public void add_DataEvent(_IOPOSPOSScaleEvents_DataEventEventHandler handler)
        {
            // lockTaken is set only once Enter actually acquires the lock, so the finally block
            // never calls Exit on a lock it does not hold.
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IOPOSPOSScaleEvents_SinkHelper sinkHelper = new _IOPOSPOSScaleEvents_SinkHelper();
                // Advise runs before the delegate is stored and before the helper is listed; if it
                // throws, the helper is dropped and the list is unchanged. The cookie lands in the
                // helper for the later Unadvise.
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_DataEventDelegate = handler;
                // Adding the same handler twice gives two helpers and two advisements, so it takes
                // two removes to detach it fully.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose DataEvent delegate equals the handler; an unknown
        /// handler or a null list (never subscribed, or fully torn down) leaves everything as it
        /// was.
        /// </summary>
        public void remove_DataEvent(_IOPOSPOSScaleEvents_DataEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_aEventSinkHelpers != null)) {
                    // Count is read once, which stays correct because the loop breaks right after
                    // its only RemoveAt.
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _IOPOSPOSScaleEvents_SinkHelper sinkHelper = ((_IOPOSPOSScaleEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Helpers created for the other three events have a null DataEvent
                            // delegate and are skipped.
                            if (((sinkHelper.m_DataEventDelegate != null) 
                                        && sinkHelper.m_DataEventDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // count is the size of the shared list before removal and includes
                                // helpers of every event kind. For example, with one Data and one
                                // Error helper, removing the Data one sees count 2 and keeps the
                                // connection point; removing the Error one afterwards sees count 1
                                // and tears down.
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    // Releases the connection point's COM reference and nulls both
                                    // fields, so the next add calls Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same subscription steps as add_DataEvent, storing the handler in the helper's
        /// DirectIOEvent slot.
        /// </summary>
        public void add_DirectIOEvent(_IOPOSPOSScaleEvents_DirectIOEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IOPOSPOSScaleEvents_SinkHelper sinkHelper = new _IOPOSPOSScaleEvents_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_DirectIOEventDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same matching and teardown as remove_DataEvent, comparing only the DirectIOEvent slot of
        /// each helper.
        /// </summary>
        public void remove_DirectIOEvent(_IOPOSPOSScaleEvents_DirectIOEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _IOPOSPOSScaleEvents_SinkHelper sinkHelper = ((_IOPOSPOSScaleEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_DirectIOEventDelegate != null) 
                                        && sinkHelper.m_DirectIOEventDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // As with DataEvent, helpers of all event kinds count toward
                                // keeping the connection point alive.
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same subscription steps as add_DataEvent, for ErrorEvent handlers.
        /// </summary>
        public void add_ErrorEvent(_IOPOSPOSScaleEvents_ErrorEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IOPOSPOSScaleEvents_SinkHelper sinkHelper = new _IOPOSPOSScaleEvents_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_ErrorEventDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same matching and teardown as remove_DataEvent, comparing only the ErrorEvent slot.
        /// </summary>
        public void remove_ErrorEvent(_IOPOSPOSScaleEvents_ErrorEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _IOPOSPOSScaleEvents_SinkHelper sinkHelper = ((_IOPOSPOSScaleEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ErrorEventDelegate != null) 
                                        && sinkHelper.m_ErrorEventDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same subscription steps as add_DataEvent, for StatusUpdateEvent handlers.
        /// </summary>
        public void add_StatusUpdateEvent(_IOPOSPOSScaleEvents_StatusUpdateEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IOPOSPOSScaleEvents_SinkHelper sinkHelper = new _IOPOSPOSScaleEvents_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_StatusUpdateEventDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Same matching and teardown as remove_DataEvent, comparing only the StatusUpdateEvent
        /// slot.
        /// </summary>
        public void remove_StatusUpdateEvent(_IOPOSPOSScaleEvents_StatusUpdateEventEventHandler handler)
        {
            bool lockTaken = false;
            try {
                Monitor.Enter(this, ref lockTaken);
                if ((m_aEventSinkHelpers != null)) {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < count)) {
                        do  {
                            _IOPOSPOSScaleEvents_SinkHelper sinkHelper = ((_IOPOSPOSScaleEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_StatusUpdateEventDelegate != null) 
                                        && sinkHelper.m_StatusUpdateEventDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                if (lockTaken) {
                    Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// The cast throws InvalidCastException at construction if the object does not implement
        /// IConnectionPointContainer. No COM calls on the container happen until the first add.
        /// </summary>
        public _IOPOSPOSScaleEvents_EventProvider(object container)
            : 
                base()
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Invoking Object.Finalize through reflection dispatches virtually, so it runs this
        /// class's finalizer override if it has one. SuppressFinalize then stops the garbage
        /// collector from running it a second time.
        /// </summary>
        public void Dispose()
        {
            typeof(System.Object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    internal sealed partial class _IBPOSScaleSOEvents_EventProvider : System.Object, System.IDisposable
    {
        
        /// <summary>
        /// Plays the same role as the first provider's Init, but the event interface ID is built
        /// from a fixed 16-byte array instead of being read from a type's GUID.
        /// </summary>
        private void Init()
        {
            System.Guid eventInterfaceID = new System.Guid(new byte[] {
                        98,
                        136,
                        255,
                        109,
                        191,
                        89,
                        71,
                        69,
                        189,
                        127,
                        81,
                        186,
                        52,
                        146,
                        15,
                        131});
            // A failed lookup throws here and leaves the helper list uncreated, as in the first
            // provider.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventInterfaceID, out m_ConnectionPoint);
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Same cast as the first provider's constructor; the connection point is resolved later,
        /// in Init.
        /// </summary>
        public _IBPOSScaleSOEvents_EventProvider(object container)
            : 
                base()
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Same finalizer-then-suppress sequence as the first provider's Dispose.
        /// </summary>
        public void Dispose()
        {
            typeof(System.Object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}

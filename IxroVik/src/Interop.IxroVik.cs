/*
 * Bridges COM connection-point events from an OCR engine object to .NET delegates for the progress
 * and abort events. The constructor keeps the object's connection-point container, and the first
 * handler added looks up the connection point and creates the sink list. Each added handler gets
 * its own sink helper and advise cookie. Removing the last sink, or calling Dispose, unadvises and
 * releases the connection point, so a later add looks it up again. All of this shared state is
 * changed only while holding the monitor on this instance.
 */
namespace IxroVik {
    internal sealed partial class _IOcrEngineEvents_EventProvider : _IOcrEngineEvents_Event, System.IDisposable {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Called lazily by the add methods when no connection point is held. It asks the container
        /// for the connection point matching the interface ID built from the byte array, then
        /// starts an empty sink list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            System.Guid tempGuid = new System.Guid(new byte[] {
                    253,
                    55,
                    105,
                    105,
                    7,
                    87,
                    210,
                    17,
                    154,
                    110,
                    0,
                    16,
                    75,
                    173,
                    137,
                    169});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        #region _IOcrEngineEvents_Event Member

        /// <summary>
        /// Creates one new sink per call, even for a handler already added, so adding the same
        /// delegate twice advises twice and needs two removals.
        /// </summary>
        public void add_OcrProgress(_IOcrEngineEvents_OcrProgressEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _IOcrEngineEvents_SinkHelper eventSinkHelper = new _IOcrEngineEvents_SinkHelper();
                int tempCookie = 0;
                // The cookie returned by Advise is kept on the sink because Unadvise needs it
                // later to detach exactly this sink.
                this.m_ConnectionPoint.Advise(eventSinkHelper, out tempCookie);
                eventSinkHelper.m_dwCookie = tempCookie;
                eventSinkHelper.m_OcrProgressDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes only the first sink whose progress delegate equals the handler. If the list is
        /// null or nothing matches, the call does nothing.
        /// </summary>
        public void remove_OcrProgress(_IOcrEngineEvents_OcrProgressEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < count); 
                    index = (index + 1)) {
                        _IOcrEngineEvents_SinkHelper eventSinkHelper = ((_IOcrEngineEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((eventSinkHelper.m_OcrProgressDelegate != null) 
                                    && eventSinkHelper.m_OcrProgressDelegate.Equals(handler))) {
                            // Breaking right after RemoveAt keeps the stale count and index from
                            // being used on the shortened list.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // Count was taken before removal: with 3 sinks, one is removed and 2
                            // stay attached; with exactly 1, the list is now empty and the
                            // connection point is released below.
                            if ((count > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // Nulling both fields returns the provider to its uninitialized state,
                            // so the next add runs Init again.
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Works like the progress add method but stores the handler in the sink's abort delegate
        /// field, so each sink carries only one kind of handler.
        /// </summary>
        public void add_OcrAborted(_IOcrEngineEvents_OcrAbortedEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _IOcrEngineEvents_SinkHelper eventSinkHelper = new _IOcrEngineEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(eventSinkHelper, out tempCookie);
                eventSinkHelper.m_dwCookie = tempCookie;
                eventSinkHelper.m_OcrAbortedDelegate = handler;
                this.m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the abort delegate field only, so a sink created for a progress handler is
        /// never removed here even if the delegates are equal.
        /// </summary>
        public void remove_OcrAborted(_IOcrEngineEvents_OcrAbortedEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    for (
                    ; (index < count); 
                    index = (index + 1)) {
                        _IOcrEngineEvents_SinkHelper eventSinkHelper = ((_IOcrEngineEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((eventSinkHelper.m_OcrAbortedDelegate != null) 
                                    && eventSinkHelper.m_OcrAbortedDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                            // As in the progress removal, only the removal of the sole remaining
                            // sink releases the connection point.
                            if ((count > 1)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// C# event syntax on the interface is routed to the public add and remove methods, so both
        /// paths share the same locking and bookkeeping.
        /// </summary>
        event _IOcrEngineEvents_OcrProgressEventHandler _IOcrEngineEvents_Event.OcrProgress {
            add { this.add_OcrProgress(value); }
            remove { this.remove_OcrProgress(value); }
        }

        event _IOcrEngineEvents_OcrAbortedEventHandler _IOcrEngineEvents_Event.OcrAborted {
            add { this.add_OcrAborted(value); }
            remove { this.remove_OcrAborted(value); }
        }

        #endregion

        /// <summary>
        /// Throws InvalidCastException if the object does not implement IConnectionPointContainer;
        /// no connection point is looked up until a handler is added.
        /// </summary>
        public _IOcrEngineEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }

        /// <summary>
        /// Suppresses finalization after Cleanup has already released the COM resources.
        /// </summary>
        public void Dispose() {
            this.Cleanup();
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Unadvises every sink still attached and releases the connection point.
        /// </summary>
        private void Cleanup() {
            System.Threading.Monitor.Enter(this);
            try {
                // A null connection point means nothing is attached, so calling Cleanup again, or
                // with no handlers ever added, does nothing.
                if ((this.m_ConnectionPoint != null)) {
                    foreach (_IOcrEngineEvents_SinkHelper eventSinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}

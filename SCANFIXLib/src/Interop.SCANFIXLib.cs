/*
 * Turns a COM connection point into the .NET Message event. Adding a handler finds the connection
 * point on the container given to the constructor, if one is not already held. It then advises a
 * new sink helper and records that helper with its cookie. Removing a handler unadvises the first
 * helper whose delegate equals it, and Dispose unadvises every remaining helper. All of these
 * paths lock on the instance because they share the connection point and the helper list.
 */
#pragma warning disable 1591

namespace SCANFIXLib {
    
    
    internal sealed partial class _DScanFixEvents_EventProvider : _DScanFixEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set by the constructor; Init asks it for the event connection point whenever
        /// subscription starts from nothing.
        /// </summary>
        System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Null means nothing is subscribed: add uses that to trigger Init, and remove and Cleanup
        /// set it back to null after releasing it.
        /// </summary>
        System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Holds one helper per added handler, each carrying the cookie from Advise; it is null
        /// whenever the connection point is null.
        /// </summary>
        System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Unadvises every sink still attached and releases the connection point.
        /// </summary>
        void Cleanup() {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint != null)) {
                    // The cookies that add stored are what Unadvise needs to identify each sink.
                    foreach (_DScanFixEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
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
        
        void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            // Identifies the event interface that the container is asked to find a connection
            // point for.
            System.Guid eventsInterfaceId = new System.Guid(new byte[] { 102, 150, 210, 124, 171, 26, 211, 17, 145, 93, 0, 96, 8, 19, 11, 44 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public event _DScanFixEvents_MessageEventHandler Message {
            
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _DScanFixEvents_SinkHelper sinkHelper = new _DScanFixEvents_SinkHelper();
                    int cookie = 0;
                    // Advise registers the helper with the COM source and returns the cookie that
                    // is later passed to Unadvise.
                    this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                    sinkHelper.m_dwCookie = cookie;
                    sinkHelper.m_MessageDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    // Removing a handler when nothing is subscribed does nothing.
                    if ((this.m_aEventSinkHelpers != null)) {
                        // The count is taken before removal, so a count of 1 means the last helper
                        // went and the provider returns to its uninitialised state.
                        int count = this.m_aEventSinkHelpers.Count;
                        int i = 0;
                        for (
                        ; (i < count); 
                        i = (i + 1)) {
                            _DScanFixEvents_SinkHelper sinkHelper = ((_DScanFixEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                            // Only the first matching helper is removed, so a handler added twice
                            // needs two removals.
                            if (((sinkHelper.m_MessageDelegate != null) 
                                        && sinkHelper.m_MessageDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((count == 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        public _DScanFixEvents_EventProvider(object container) {
            // The cast throws if the object lacks IConnectionPointContainer; no connection point
            // is looked up until a handler is first added.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            this.Cleanup();
            System.GC.SuppressFinalize(this);
        }
    }
}

/*
 * Bridges COM connection-point callbacks to .NET delegates for the ReportPercentage event. The
 * constructor stores the container. The first subscription lazily finds the connection point
 * through Init, and each subscription advises a new sink helper that holds the delegate and its
 * cookie. Removing the last subscription, or calling Dispose, unadvises the sinks, releases the
 * connection point and drops the helper list, so a later add starts over with Init. Add, remove
 * and Cleanup all lock on the instance.
 */
namespace FnEngineLib {
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;
    internal sealed partial class FnEngineEvents_EventProvider : FnEngineEvents_Event, IDisposable {
        
        // Methods
        private void Init() {
            // Looks up the connection point for the events interface identified by the GUID below
            // and starts an empty helper list; it runs under the lock, only when no connection
            // point is held.
            IConnectionPoint connectionPoint = null;
            Guid eventsInterfaceId = new Guid(new byte[] {
                        241,
                        0x93,
                        0xa9,
                        0xdd,
                        0xa9,
                        0x7b,
                        210,
                        0x11,
                        180,
                        0x4b,
                        0,
                        0x80,
                        0x48,
                        0xae,
                        0x8d,
                        0x99
                    });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new ArrayList();
        }
        
        public event FnEngineEvents_ReportPercentageEventHandler ReportPercentage {
            add {
                FnEngineEvents_SinkHelper helper;
                // Locking on this serializes add, remove and Cleanup, which share the connection
                // point and the helper list.
                Monitor.Enter(this);
                try {
                    // The field is null on the first add and again after the last remove or
                    // Cleanup, so Init runs again in those cases.
                    if (this.m_ConnectionPoint == null) {
                        this.Init();
                    }
                    helper = new FnEngineEvents_SinkHelper();
                    int dwCookie = 0;
                    // Advise hands back the cookie that Unadvise later needs to detach this exact
                    // sink.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_ReportPercentageDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    Monitor.Exit(this);
                }
            }
            remove {
                Monitor.Enter(this);
                try {
                    if (this.m_aEventSinkHelpers != null) {
                        // Count is read before any removal, and the loop stops at the first helper
                        // whose delegate equals value. With two helpers matching at index 1, it
                        // removes index 1, unadvises that sink and keeps the connection point,
                        // because count was 2.
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count) {
                            while (true) {
                                FnEngineEvents_SinkHelper helper = (FnEngineEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                                if ((helper.m_ReportPercentageDelegate != null) && helper.m_ReportPercentageDelegate.Equals(value)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Count <= 1 means the list held only this helper. With no
                                    // sinks left, the connection point is released and both fields
                                    // reset.
                                    if (count <= 1) {
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                index++;
                                if (index >= count) {
                                    break;
                                }
                            }
                        }
                    }
                }
                finally {
                    Monitor.Exit(this);
                }
            }
        }
        
        // Fields
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;
        private IConnectionPointContainer m_ConnectionPointContainer;
        
        // Constructors
        public FnEngineEvents_EventProvider(object container) {
            // The cast throws InvalidCastException when the object does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }
        public void Dispose() {
            this.Cleanup();
            System.GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Unadvises every sink still attached and releases the connection point.
        /// </summary>
        private void Cleanup() {
            Monitor.Enter(this);
            try {
                // This guard makes a second Dispose, or a Dispose after the last remove, do
                // nothing.
                if (this.m_ConnectionPoint != null) {
                    foreach (FnEngineEvents_SinkHelper helper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
    }
}

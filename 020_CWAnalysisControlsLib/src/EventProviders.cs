/*
 * Connects COM connection-point events to .NET handlers, with one provider class for each of five
 * event interfaces. Each provider gets the control's COM object in its constructor and treats it
 * as a connection-point container. It looks up the connection point for one fixed interface ID
 * only when Init runs. For the statistics events, adding a handler calls Init if needed, then
 * creates a sink helper, advises it, and records its cookie and delegate. Removing a handler
 * unadvises the matching helper; if it was the last one, the connection point is released so a
 * later add starts over.
 */
namespace CWAnalysisControlsLib
{
    #region Event Provider Class for _DCWArrayEvents
    internal sealed partial class _DCWArrayEvents_EventProvider : _DCWArrayEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor; Init queries it each time the connection point has to be
        /// found.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sink helpers created by Init's callers, one per added handler; null until Init runs.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null until Init assigns the result of the lookup.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Finds the connection point for this provider's event interface and starts an empty
        /// helper list; a failed lookup throws before either field is assigned.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
    // Interface ID of the outgoing event interface whose connection point is requested from the
    // container.
    System.Guid interfaceId = new System.Guid(new byte[] { 
                0x22, 0x39, 0xbc, 0xe7, 0xd4, 0x33, 0xd0, 0x11, 0x8b, 
                0x73, 0x00, 0x20, 0xaf, 0x31, 0xce, 0xf9});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref interfaceId, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        public _DCWArrayEvents_EventProvider(System.Object RCWOfConnectionPointContainer)
        {
            // The cast queries the COM object for IConnectionPointContainer and throws
            // InvalidCastException if it is not supported; nothing else is contacted until Init.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)RCWOfConnectionPointContainer;
        }

        #region IDisposable Members

        public void Dispose()
        {
            // Invokes Finalize through reflection, which dispatches virtually, so any finalizer
            // the class defines runs now rather than later from the garbage collector.
            typeof(System.Object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Keeps the garbage collector from finalizing the object a second time after Dispose
            // has already done so.
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    #endregion

    #region Event Provider Class for _DCWDSPEvents
    internal sealed partial class _DCWDSPEvents_EventProvider : _DCWDSPEvents_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Same lookup as the array provider but with its own interface ID; any existing helper
        /// list is replaced by a new empty one.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
    System.Guid interfaceId = new System.Guid(new byte[] { 
                0x82, 0xf0, 0xe5, 0x4e, 0xcf, 0x54, 0xd0, 0x11, 0x8b, 
                0x74, 0x00, 0x20, 0xaf, 0x31, 0xce, 0xf9});
            m_ConnectionPointContainer.FindConnectionPoint(ref interfaceId, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Stores the container only; the connection point is not looked up here.
        /// </summary>
        public _DCWDSPEvents_EventProvider(System.Object RCWOfConnectionPointContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)RCWOfConnectionPointContainer;
        }

        #region IDisposable Members

        public void Dispose()
        {
            // Runs the finalizer logic through reflection now, as in the other providers.
            typeof(System.Object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    #endregion

    #region Event Provider Class for _DCWMatrixEvents
    internal sealed partial class _DCWMatrixEvents_EventProvider : _DCWMatrixEvents_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Looks up this provider's connection point by its own ID and resets the helper list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
    System.Guid interfaceId = new System.Guid(new byte[] { 
                0xca, 0xd7, 0x58, 0xbc, 0xd4, 0x51, 0xd0, 0x11, 0x8b, 
                0x74, 0x00, 0x20, 0xaf, 0x31, 0xce, 0xf9});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref interfaceId, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        public _DCWMatrixEvents_EventProvider(System.Object RCWOfConnectionPointContainer)
        {
            // Throws InvalidCastException if the object does not expose a connection-point
            // container.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)RCWOfConnectionPointContainer;
        }
        #region IDisposable Members

        public void Dispose()
        {
            // Same reflection call to Finalize followed by SuppressFinalize as in the other
            // providers.
            typeof(System.Object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    #endregion

    #region Event Provider Class for _DCWStatEvents
    internal sealed partial class _DCWStatEvents_EventProvider : _DCWStatEvents_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Called lazily from add_NonLinearFitModelProcedure whenever the connection point is null.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
    System.Guid interfaceId = new System.Guid(new byte[] { 
                0x02, 0xb1, 0x05, 0xba, 0x79, 0x52, 0xd0, 0x11, 0x8b, 
                0x74, 0x00, 0x20, 0xaf, 0x31, 0xce, 0xf9});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref interfaceId, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Each call advises a new sink helper, so adding the same delegate twice yields two
        /// helpers with two cookies, and the handler is called twice per event.
        /// </summary>
        public void add_NonLinearFitModelProcedure(_DCWStatEvents_NonLinearFitModelProcedureEventHandler value)
        {
            // The lock keeps concurrent add and remove calls from interleaving while the
            // connection point and helper list are read and replaced.
            lock (this)
            {
                _DCWStatEvents_SinkHelper EventSinkHelper = null;
                int dwCookie = 0;
                // Runs on the first add, and again on the first add after the last handler was
                // removed, to find the connection point and build a fresh helper list.
                if (null == this.m_ConnectionPoint) this.Init();
                EventSinkHelper = new _DCWStatEvents_SinkHelper();
                dwCookie = 0;
                // Advise registers the helper with the COM object and returns the cookie needed
                // later to unadvise exactly this helper.
                this.m_ConnectionPoint.Advise(EventSinkHelper, out dwCookie);
                EventSinkHelper.m_dwCookie = dwCookie;
                EventSinkHelper.m_NonLinearFitModelProcedureDelegate = value;
                // Added only after Advise succeeds, so a throwing Advise leaves no helper in the
                // list.
                m_aEventSinkHelpers.Add(EventSinkHelper);
            }
        }
        /// <summary>
        /// Removes only the first helper whose delegate equals value; if nothing matches, or no
        /// helpers exist, nothing changes.
        /// </summary>
        public void remove_NonLinearFitModelProcedure(_DCWStatEvents_NonLinearFitModelProcedureEventHandler value)
        {
            lock (this)
            {
                if (null != m_aEventSinkHelpers)
                {
                    // The count is taken before any removal, so 1 here means the helper being
                    // removed is the last one.
                    int dwEventSinkHelperCount = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < dwEventSinkHelperCount; i++)
                    {
                        _DCWStatEvents_SinkHelper EventSinkHelper = (_DCWStatEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (null != EventSinkHelper.m_NonLinearFitModelProcedureDelegate && EventSinkHelper.m_NonLinearFitModelProcedureDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Uses the cookie stored at add time, so only this helper stops
                            // receiving events.
                            m_ConnectionPoint.Unadvise(EventSinkHelper.m_dwCookie);
                            // Example: with one handler added the count is 1, so after unadvising,
                            // the connection point is released and both fields become null, and
                            // the next add calls Init again.
                            if (dwEventSinkHelperCount <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject((System.Object)m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, because the list has shrunk and the
                            // captured count no longer matches it.
                            break;
                        }
                    }
                }
            }
        }
        public _DCWStatEvents_EventProvider(System.Object RCWOfConnectionPointContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)RCWOfConnectionPointContainer;
        }

        #region IDisposable Members

        public void Dispose()
        {
            // Same reflection call to Finalize as the other providers, then finalization is
            // suppressed.
            typeof(System.Object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    #endregion

    #region Event Provider Class for _DCWComplexEvents
    internal sealed partial class _DCWComplexEvents_EventProvider : _DCWComplexEvents_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Finds the connection point for this provider's interface ID and starts a new, empty
        /// helper list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
    System.Guid interfaceId = new System.Guid(new byte[] { 
                0xc2, 0xd7, 0x58, 0xbc, 0xd4, 0x51, 0xd0, 0x11, 0x8b, 
                0x74, 0x00, 0x20, 0xaf, 0x31, 0xce, 0xf9});
            m_ConnectionPointContainer.FindConnectionPoint(ref interfaceId, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        public _DCWComplexEvents_EventProvider(System.Object RCWOfConnectionPointContainer)
        {
            // Keeps only the container; Init performs the lookup later.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)RCWOfConnectionPointContainer;
        }

        #region IDisposable Members

        public void Dispose()
        {
            // Runs any finalizer cleanup now through reflection, before SuppressFinalize prevents
            // a second run.
            typeof(System.Object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
    #endregion
}

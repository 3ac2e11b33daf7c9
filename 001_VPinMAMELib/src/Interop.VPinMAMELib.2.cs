/*
 * Connects .NET event handlers to a COM object's connection point for the controller events
 * interface. The constructor stores the object as a connection point container, and the first
 * handler added looks up the connection point through Init. Each add creates its own sink helper,
 * advises it and keeps the returned cookie, so every handler is a separate COM subscription.
 * Removal unadvises the helper holding an equal delegate, and after the last one releases the
 * connection point so the next add starts over.
 */
namespace VPinMAMELib
{
    internal sealed partial class _IControllerEvents_EventProvider : _IControllerEvents_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One sink helper per added handler; null until the first add and again after the last
        /// removal.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no subscription is active, which tells the add methods to run Init first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        #region _IControllerEvents_EventProvider
        /// <summary>
        /// Called under the lock only when no connection point is held; finds the connection point
        /// for the interface named by the fixed GUID and starts an empty helper list.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            System.Guid g = new System.Guid(new byte[] { 199, 14, 232, 44, 5, 172, 135, 64, 131, 231, 65, 77, 228, 240, 245, 69 });
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        public void add_OnSolenoid(_IControllerEvents_OnSolenoidEventHandler h)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _IControllerEvents_SinkHelper helper = new _IControllerEvents_SinkHelper();
                int cookie = 0;
                // The cookie is what Unadvise later needs to end this same subscription.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSolenoidDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        public void remove_OnSolenoid(_IControllerEvents_OnSolenoidEventHandler h)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    // len is the count before removal, so len <= 1 below means the list is now
                    // empty.
                    int len = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < len); index = (index + 1))
                    {
                        _IControllerEvents_SinkHelper helper = ((_IControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        // Only the first helper with an equal delegate is removed, so a handler
                        // added twice needs two removals; an unknown handler changes nothing.
                        if (((helper.m_OnSolenoidDelegate != null) && helper.m_OnSolenoidDelegate.Equals(h)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // With two helpers, removing one keeps the connection point open; with
                            // one, it is released and both fields are nulled so a later add calls
                            // Init again.
                            if ((len <= 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Helpers for both events share one list, so the connection point stays open while a
        /// handler of either kind remains.
        /// </summary>
        public void add_OnStateChange(_IControllerEvents_OnStateChangeEventHandler h)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _IControllerEvents_SinkHelper helper = new _IControllerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnStateChangeDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        public void remove_OnStateChange(_IControllerEvents_OnStateChangeEventHandler h)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int len = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < len); index = (index + 1))
                    {
                        _IControllerEvents_SinkHelper helper = ((_IControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((helper.m_OnStateChangeDelegate != null) && helper.m_OnStateChangeDelegate.Equals(h)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((len <= 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        #endregion

        public _IControllerEvents_EventProvider(object obj0)
        {
            // The cast throws InvalidCastException if obj0 does not implement
            // IConnectionPointContainer.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(obj0));
        }

        public void Dispose()
        {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}

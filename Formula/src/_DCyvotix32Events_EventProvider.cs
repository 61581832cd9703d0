using System.Runtime.InteropServices;

namespace Formula
{
    internal sealed partial class _DCyvotix32Events_EventProvider {
        /// <summary>
        /// Lets go of every subscription at once: each helper still in the list is unadvised and
        /// the connection point is released, so the control keeps no sink of this provider.
        /// </summary>
        public void Finalize() {
            lock(this) {
                if(m_ConnectionPoint == null)
                    return;
                foreach(_DCyvotix32Events_SinkHelper helper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                ReleaseConnectionPoint();
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }

        /// <summary>
        /// Only a COM object has a reference count to release; Marshal.ReleaseComObject throws for a
        /// managed control, such as one that Mono hosts.
        /// </summary>
        private void ReleaseConnectionPoint() {
            if(Marshal.IsComObject(m_ConnectionPoint))
                Marshal.ReleaseComObject(m_ConnectionPoint);
        }
    }
}

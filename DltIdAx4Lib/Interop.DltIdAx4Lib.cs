namespace DltIdAx4Lib
{
    /// <summary>
    /// Connects event sinks to the connection point of a connectable COM object.
    /// </summary>
    internal sealed partial class _IDltIdEvents_EventProvider : _IDltIdEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="T:DltIdAx4Lib._IDltIdEvents_EventProvider" /> class.
        /// </summary>
        public _IDltIdEvents_EventProvider(System.Object container)
        {
            // The cast throws if the object is not a connection point container.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        private void Init()
        {
            // Find the connection point.
            System.Guid guid = new System.Guid(new byte[] {0x30, 0x8a, 0x8e, 0x81, 0x40, 0xea, 0xa8, 0x4d,0xa7, 0x77,0xce, 0xe5, 0x93, 0xdf, 0x58, 0xde});
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out m_ConnectionPoint);
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adds a new sink to the set of sinks receiving event notifications.
        /// </summary>
        /// <param name="value">A delegate instance to add as an event sink.</param>
        public void add_OnDocumentCaptured(_IDltIdEvents_OnDocumentCapturedEventHandler value)
        {
			// The lock keeps the lazy setup and list changes from racing between threads.
			lock(this)
			{
				if (m_ConnectionPoint == null)
					Init();

				int cookie;
				_IDltIdEvents_SinkHelper sink = new _IDltIdEvents_SinkHelper();
				// Advise runs before the helper is stored, so if it throws, nothing is added; the
				// cookie is kept for Unadvise.
				m_ConnectionPoint.Advise(sink, out cookie);
				sink.m_dwCookie = cookie;
				sink.m_OnDocumentCapturedDelegate = value;
				m_aEventSinkHelpers.Add(sink);
			}
        }

        /// <summary>
        /// Removes an existing event sink.
        /// </summary>
        /// <param name="value">The delegate used to sink the events.</param>
        public void remove_OnDocumentCaptured(_IDltIdEvents_OnDocumentCapturedEventHandler value)
        {
			lock(this)
			{
				// The list is null before any subscription and after the last removal, so removing
				// then does nothing.
				if (m_aEventSinkHelpers == null)
					return;

				int helperTotalCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < helperTotalCount; ++i)
				{
					_IDltIdEvents_SinkHelper sink = (_IDltIdEvents_SinkHelper)m_aEventSinkHelpers[i];
					// Remove the sink if it holds the delegate we're trying to remove.
					if (sink.m_OnDocumentCapturedDelegate != null && sink.m_OnDocumentCapturedDelegate.Equals(value))
					{
						// Only the first sink holding an equal delegate is removed, so a delegate
						// added twice needs two removals.
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						// helperTotalCount was taken before the removal, so a value of 1 means the
						// list is now empty.
						if (helperTotalCount == 1) // m_aEventSinkHelpers is now empty.
						{
							// With the last sink gone, the connection point is released and the
							// fields are reset, so the next subscription calls Init again.
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
        }

        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer = null;
        #region IDisposable Members
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize( this );
        }
        #endregion

    }

}

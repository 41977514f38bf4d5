/*
 * Routes document-captured callbacks from a COM connection point to managed handlers. The first
 * add finds the connection point by a fixed interface GUID. Each add then advises a fresh sink
 * helper that carries the handler and its cookie. Remove unadvises the first sink holding an equal
 * delegate. When that sink was the last one, remove releases the connection point, so a later add
 * runs Init again.
 */
namespace ZalraDor
{
	[global::System.Runtime.InteropServices.ComVisible(false)]
	internal sealed partial class _IVallezaIdEvents_EventProvider : _IVallezaIdEvents_Event, global::System.IDisposable
	{
		private global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

		private global::System.Collections.ArrayList m_aEventSinkHelpers;

		private global::System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Init fills m_ConnectionPoint from the container and starts an empty sink list, and add
		/// relies on both being set before it calls Advise.
		/// </summary>
		private void Init()
		{
			global::System.Guid guid = new global::System.Guid("c75b2587-3bf8-41f8-82a7-fe191c19df07");
			m_ConnectionPointContainer.FindConnectionPoint(ref guid, out m_ConnectionPoint);
			m_aEventSinkHelpers = new global::System.Collections.ArrayList();
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void add_OnDocumentCaptured(_IVallezaIdEvents_OnDocumentCapturedEventHandler handler)
		{
			if (m_ConnectionPoint == null)
			{
				Init();
			}
			_IVallezaIdEvents_SinkHelper sink = new _IVallezaIdEvents_SinkHelper();
			int pdwCookie = 0;
			// The cookie returned here is the only value Unadvise accepts later, so it is kept on
			// the sink.
			m_ConnectionPoint.Advise(sink, out pdwCookie);
			sink.m_dwCookie = pdwCookie;
			sink.m_OnDocumentCapturedDelegate = handler;
			m_aEventSinkHelpers.Add(sink);
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void remove_OnDocumentCaptured(_IVallezaIdEvents_OnDocumentCapturedEventHandler handler)
		{
			if (m_aEventSinkHelpers != null)
			{
				int count = m_aEventSinkHelpers.Count;
				// Only the first equal handler is removed, so a handler added twice needs two
				// removes.
				for (int i = 0; i < count; i++)
				{
					_IVallezaIdEvents_SinkHelper sink = (_IVallezaIdEvents_SinkHelper)m_aEventSinkHelpers[i];
					if (sink.m_OnDocumentCapturedDelegate != null && sink.m_OnDocumentCapturedDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						// count was read before RemoveAt, so a count of 1 means the list is now
						// empty.
						if (count <= 1)
						{
							global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
				}
			}
		}

		public _IVallezaIdEvents_EventProvider(object container)
		{
			m_ConnectionPointContainer = (global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void Dispose()
		{
			Finalize();
			global::System.GC.SuppressFinalize(this);
		}
	}
}

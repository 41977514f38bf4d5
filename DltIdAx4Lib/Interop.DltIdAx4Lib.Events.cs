namespace DltIdAx4Lib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface of the DltId control: the control's methods and its capture event.
    /// </summary>
    [ComImport()]
    [Guid("0E74C3F1-3D06-4EB0-8058-ADAE6EC6BB0B")]
    [CoClass(typeof(DltIdObjClass))]
    public interface DltIdObj : IDltId, _IDltIdEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of the security-verification control.
    /// </summary>
    [ComImport()]
    [Guid("59B99C1B-DB87-476A-BE90-7217A71AD10C")]
    [CoClass(typeof(DltIdSecurityVerificationAxClass))]
    public interface DltIdSecurityVerificationAx : IDltIdSecurityVerification
    {
    }

    /// <summary>
    /// Managed face of _IDltIdEvents: subscribing connects a sink to the control's connection point.
    /// </summary>
    [ComVisible(false)]
    [ComEventInterface(typeof(_IDltIdEvents), typeof(_IDltIdEvents_EventProvider))]
    public interface _IDltIdEvents_Event
    {
        event _IDltIdEvents_OnDocumentCapturedEventHandler OnDocumentCaptured;
    }

    /// <summary>
    /// One sink per subscribed delegate; the cookie is what Unadvise needs.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IDltIdEvents_SinkHelper : _IDltIdEvents
    {
        public int m_dwCookie;
        public _IDltIdEvents_OnDocumentCapturedEventHandler m_OnDocumentCapturedDelegate;

        public void OnDocumentCaptured(int res)
        {
            if (m_OnDocumentCapturedDelegate != null)
                m_OnDocumentCapturedDelegate(res);
        }
    }

    internal sealed partial class _IDltIdEvents_EventProvider
    {
        event _IDltIdEvents_OnDocumentCapturedEventHandler _IDltIdEvents_Event.OnDocumentCaptured
        {
            add { add_OnDocumentCaptured(value); }
            remove { remove_OnDocumentCaptured(value); }
        }

        /// <summary>
        /// Disconnects every sink that is still advised and releases the connection point.
        /// </summary>
        public void Finalize()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    return;
                foreach (_IDltIdEvents_SinkHelper sink in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}

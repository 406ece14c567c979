namespace shareLite3
{
using System;
using System.Runtime.InteropServices;

	// The rest of the three providers: Finalize unadvises every sink still connected and releases
	// the connection point. Dispose calls it, so it is a plain method rather than a destructor.
	internal sealed partial class _ISession2Events_EventProvider
	{
		public void Finalize()
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					return;
				}
				foreach (_ISession2Events_SinkHelper eventSink in m_aEventSinkHelpers)
				{
					m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
				}
				Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}

	internal sealed partial class _IMsgStoresEvents_EventProvider
	{
		public void Finalize()
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					return;
				}
				foreach (_IMsgStoresEvents_SinkHelper eventSink in m_aEventSinkHelpers)
				{
					m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
				}
				Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}

	internal sealed partial class _IFolderEvents_EventProvider
	{
		public void Finalize()
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					return;
				}
				foreach (_IFolderEvents_SinkHelper eventSink in m_aEventSinkHelpers)
				{
					m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
				}
				Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}
}

/*
 * Lets .NET code subscribe to events raised by COM objects through COM connection points. Each
 * provider holds a connection point container, looks up its connection point by a fixed interface
 * id, and keeps a list of sink helpers with their advise cookies. For the folder events, adding a
 * handler lazily finds the connection point, advises a new sink and stores its cookie. Removing a
 * handler finds the matching sink and unadvises it; when it was the last sink, the provider
 * releases the connection point and clears the list so the next add starts over. Locking on the
 * provider serializes access to this shared state.
 */
namespace shareLite3
{
using System;
using System.Runtime.InteropServices;
using ComTypes = System.Runtime.InteropServices.ComTypes;
using System.Collections;

	internal sealed partial class _ISession2Events_EventProvider : _ISession2Events_Event, IDisposable
	{
		private void Init()
		{
			ComTypes.IConnectionPoint pCP = null;
			// The container is asked for the connection point of this fixed interface id.
			Guid tmp = new Guid(new byte[] { 0x1f, 0xd7, 0x7f, 0xe5, 0xc3, 0xc6, 0xc3, 0x45, 0x99, 0xb1, 0x43, 0x21, 0x4d, 0xe, 0xa3, 0x1c });
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
			m_ConnectionPoint = pCP;
			// A fresh list is created each time Init runs, so no sink state carries over from a
			// released connection point.
			m_aEventSinkHelpers = new ArrayList();
		}

		public _ISession2Events_EventProvider(Object ConnectionPointContainer)
		{
			// The cast throws InvalidCastException if the object is not a connection point
			// container, so a wrong object fails here rather than at first subscription.
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer) ConnectionPointContainer;
		}

		public void Dispose()
		{
			// Cleanup runs through Finalize, and SuppressFinalize keeps the garbage collector from
			// calling the finalizer again.
			Finalize();
			GC.SuppressFinalize(this);
		}

		private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private ComTypes.IConnectionPoint m_ConnectionPoint;
	}

	internal sealed partial class _IMsgStoresEvents_EventProvider : _IMsgStoresEvents_Event, IDisposable
	{
		private void Init()
		{
			ComTypes.IConnectionPoint pCP = null;
			Guid tmp = new Guid(new byte[] { 0xcf, 0x3f, 0x75, 0x61, 0xa7, 0xe6, 0x87, 0x4e, 0x81, 0x48, 0x28, 0x3f, 0xf4, 0xd4, 0xa3, 0x04 });
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
			m_ConnectionPoint = pCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		public _IMsgStoresEvents_EventProvider(Object ConnectionPointContainer)
		{
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer) ConnectionPointContainer;
		}

		public void Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}

		private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private ComTypes.IConnectionPoint m_ConnectionPoint;
	}

	internal sealed partial class _IFolderEvents_EventProvider : _IFolderEvents_Event, IDisposable
	{
		private void Init()
		{
			ComTypes.IConnectionPoint pCP = null;
			Guid tmp = new Guid(new byte[] { 0xd9, 0xfb, 0x92, 0x19, 0x6a, 0xac, 0x6c, 0x42, 0xac, 0x58, 0x93, 0xa7, 0xa7, 0xfe, 0x2b, 0x2f });
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp, out pCP);
			m_ConnectionPoint = pCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		public event _IFolderEvents_ResendCompleteEventHandler ResendComplete
		{
			add
			{
				lock (this)
				{
					// A null connection point means either this is the first subscription or the
					// last handler was removed, so Init finds it again.
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					_IFolderEvents_SinkHelper eventSink = new _IFolderEvents_SinkHelper();
					Int32 cookie = 0;
					// The cookie returned by Advise is stored on the sink so that remove can pass
					// it to Unadvise.
					m_ConnectionPoint.Advise(eventSink, out cookie);
					eventSink.m_dwCookie = cookie;
					eventSink.m_ResendCompleteDelegate = value;
					m_aEventSinkHelpers.Add(eventSink);
				}
			}
			remove
			{
				lock (this)
				{
					// A null list means no handler is currently subscribed, so removing does
					// nothing.
					if (m_aEventSinkHelpers == null)
					{
						return;
					}
					Int32 count = m_aEventSinkHelpers.Count;
					for (Int32 index = 0; index < count; index++)
					{
						_IFolderEvents_SinkHelper eventSink = (_IFolderEvents_SinkHelper)m_aEventSinkHelpers[index];
						// Only the first sink whose delegate equals value is removed, so a handler
						// added twice needs two removes.
						if ((eventSink.m_ResendCompleteDelegate != null) && (eventSink.m_ResendCompleteDelegate.Equals(value)))
						{
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(eventSink.m_dwCookie);
							// count is read before RemoveAt, so 1 means the removed sink was the
							// only one; with two sinks, removing one keeps the connection point.
							if (count == 1)
							{
								// After the release, both fields are set to null so the next add
								// runs Init and advises on a fresh connection point.
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		public _IFolderEvents_EventProvider(Object ConnectionPointContainer)
		{
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer) ConnectionPointContainer;
		}

		public void Dispose()
		{
			Finalize();
			GC.SuppressFinalize(this);
		}

		private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private ComTypes.IConnectionPoint m_ConnectionPoint;
	}
}

/*
 * Connects managed Alert handlers to a COM object's connection point. Each add_Alert gives its
 * delegate its own sink helper, which is advised separately and kept with its cookie, and the
 * first add looks up the connection point lazily. remove_Alert unadvises one matching sink, and
 * removing the last one releases the connection point so the next add looks it up again. All of
 * this work runs under lock(this).
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using ComTypes = System.Runtime.InteropServices.ComTypes;
	

	#region _IUNSAlertEvents_EventProvider

	/// <summary>
	/// Reference to offered event-set should be obtained by using the class _IUNSAlertEvents_EventProvider
	/// </summary>
	internal sealed partial class _IUNSAlertEvents_EventProvider : _IUNSAlertEvents_Event, IDisposable
	{
		#region Private Methods
		private void Init()
		{
			ComTypes.IConnectionPoint connectionPoint = null;
			Guid tmpGuid = new Guid(new byte[] { 111, 175, 99, 73, 231, 175, 40, 73, 149, 166, 58, 247, 127, 23, 166, 70 });

			m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out connectionPoint);

			m_ConnectionPoint = connectionPoint;

			// A new list is created on each lookup, because removing the last sink sets the list
			// to null.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
        #endregion
		
        #region _IUNSAlertEvents_Event Members
        public void add_Alert(_IUNSAlertEvents_AlertEventHandler eventDelegate)
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				_IUNSAlertEvents_SinkHelper EventSink_Obj = new _IUNSAlertEvents_SinkHelper();
				Int32 cookie = 0;
				// Advise registers this sink with the server and returns the cookie that Unadvise
				// needs later.
				m_ConnectionPoint.Advise(EventSink_Obj, out cookie);
				EventSink_Obj.m_dwCookie = cookie;
				EventSink_Obj.m_AlertDelegate = eventDelegate;
				m_aEventSinkHelpers.Add(EventSink_Obj);
			}
		}

		public void remove_Alert(_IUNSAlertEvents_AlertEventHandler eventDelegate)
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return ;
				}

				// count is read before RemoveAt; breaking right after a removal keeps the loop
				// from indexing past the shortened list, so each call removes only the first
				// matching handler.
				Int32 count = m_aEventSinkHelpers.Count;

				for (Int32 index = 0 ; index < count ; index++)
				{
					_IUNSAlertEvents_SinkHelper sink = (_IUNSAlertEvents_SinkHelper)m_aEventSinkHelpers[index];

					if ((sink.m_AlertDelegate != null) && sink.m_AlertDelegate.Equals(eventDelegate))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						// A count of 1 means the list has just emptied; setting
						// m_aEventSinkHelpers to null also makes later remove calls return early.
						if (count > 1)
						{
							break;
						}
						else
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}
		#endregion

		public _IUNSAlertEvents_EventProvider(Object RCWobj)
		{
			// The cast queries the RCW for IConnectionPointContainer and throws if the object does
			// not support it.
			m_ConnectionPointContainer = (ComTypes.IConnectionPointContainer) RCWobj;
		}

		public void Dispose()
		{
			Finalize();
			System.GC.SuppressFinalize(this);
		}

		#region Private Parameters
		private ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		private System.Collections.ArrayList m_aEventSinkHelpers;
		private ComTypes.IConnectionPoint m_ConnectionPoint;
		#endregion

	} //_IUNSAlertEvents_EventProvider

	#endregion

}

namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	internal sealed partial class _IUNSAlertEvents_EventProvider
	{
		/// <summary>
		/// Disconnects every sink still advised and releases the connection point.
		/// </summary>
		public void Finalize()
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
				{
					return;
				}
				foreach (_IUNSAlertEvents_SinkHelper sink in m_aEventSinkHelpers)
				{
					m_ConnectionPoint.Unadvise(sink.m_dwCookie);
				}
				Marshal.ReleaseComObject(m_ConnectionPoint);
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
			}
		}
	}
}

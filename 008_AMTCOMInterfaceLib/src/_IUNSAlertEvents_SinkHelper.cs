namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;


	/// <summary>
	/// Reference to this class should be obtained by using the class _IUNSAlertEvents_EventProvider and its delegates' add_/remove_ methods.
	/// The class provides both sink-side COM interface (to connect 
	/// to the event source) but also the emulation of .NET delegate signatures for event handling
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class _IUNSAlertEvents_SinkHelper : _IUNSAlertEvents 
	{

		#region Public Methods
		/// <summary>
		/// Called by the COM event source for each alert. All six arguments go to the delegate
		/// unchanged, and with no delegate set the alert is dropped.
		/// </summary>
		public void Alert(System.UInt16 category, System.UInt32 id, string message, string messageArg, string messageID, string dateTime)
		{
			if (m_AlertDelegate != null)
			{
				m_AlertDelegate(category, id, message, messageArg, messageID, dateTime);
			}
			else
			{
				return ;
			}
		}
		#endregion
		
		/// <summary>
		/// Set by the provider only after Advise has returned, so an alert that arrives before then
		/// reaches no delegate.
		/// </summary>
		public _IUNSAlertEvents_AlertEventHandler m_AlertDelegate;
		/// <summary>
		/// Cookie returned by Advise. Unadvise needs it to disconnect this sink.
		/// </summary>
		public int m_dwCookie;

		internal _IUNSAlertEvents_SinkHelper()
		{
			m_dwCookie = 0;
			m_AlertDelegate = null;
		}

	}
}

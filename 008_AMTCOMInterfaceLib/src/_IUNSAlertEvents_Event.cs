/*
 * Lets .NET code subscribe to the COM Alert calls of _IUNSAlertEvents as an ordinary event. Adding
 * or removing a handler goes to _IUNSAlertEvents_EventProvider.
 */
namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Has the six parameters of _IUNSAlertEvents.Alert in the same order, with the BSTRs received
	/// as strings.
	/// </summary>
	public delegate void _IUNSAlertEvents_AlertEventHandler(System.UInt16 category, System.UInt32 id, string message, string messageArg, string messageID, string dateTime);

	/// <summary>
	/// The .NET side of the alert events, served by _IUNSAlertEvents_EventProvider.
	/// </summary>
	[ComVisible(false), ComEventInterface(typeof(_IUNSAlertEvents), typeof(_IUNSAlertEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface _IUNSAlertEvents_Event
	{
		void add_Alert(_IUNSAlertEvents_AlertEventHandler eventDelegate);
		void remove_Alert(_IUNSAlertEvents_AlertEventHandler eventDelegate);
	}
}

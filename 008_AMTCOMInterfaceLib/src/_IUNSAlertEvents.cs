namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Source interface of the UNS alerts; the Guid is the one the event provider looks up.
	/// </summary>
	[ComImport(), Guid("4963AF6F-AFE7-4928-95A6-3AF77F17A646"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)4096)]
	public interface _IUNSAlertEvents
	{
		[DispId(1)]
		void Alert([In] System.UInt16 category, [In] System.UInt32 id, [In, MarshalAs(UnmanagedType.BStr)] string message, [In, MarshalAs(UnmanagedType.BStr)] string messageArg, [In, MarshalAs(UnmanagedType.BStr)] string messageID, [In, MarshalAs(UnmanagedType.BStr)] string dateTime);
	}
}

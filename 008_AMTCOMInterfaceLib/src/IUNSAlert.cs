/*
 * Dual COM interface for alerts: RiseAlert sends a category, a numeric id and four BSTR strings,
 * the two history getters return text as BSTRs, and ResetUNSstartedEvent and StopUNSEvent take no
 * arguments.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[ComImport(), TypeLibType((short)4288), Guid("0B810B0A-AF72-4974-B47C-BFC1C0C4F770")]
	public interface IUNSAlert
	{
		/// <summary>
		/// dateTime is passed as a string rather than a DateTime, so its format is left to caller
		/// and server; category is unsigned 16-bit and id is unsigned 32-bit.
		/// </summary>
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void RiseAlert ([In]System.UInt16 category, [In]System.UInt32 id, [In, MarshalAs(UnmanagedType.BStr)] string message, [In, MarshalAs(UnmanagedType.BStr)] string messageArg,  [In, MarshalAs(UnmanagedType.BStr)] string messageID, [In, MarshalAs(UnmanagedType.BStr)] string dateTime);
		[DispId(2)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetEventHistory([MarshalAs(UnmanagedType.BStr)] out string bstrEventHistory);
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetIMSSEventHistory([MarshalAs(UnmanagedType.BStr)] out string bstrEventHistory);
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ResetUNSstartedEvent();
		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void StopUNSEvent();
	}
}

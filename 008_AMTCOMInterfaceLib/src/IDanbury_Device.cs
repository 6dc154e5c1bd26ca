/*
 * COM interface with one method returning a short state and a BSTR text; flags 4288 combine FDual,
 * FNonExtensible and FDispatchable.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[ComImport(), TypeLibType((short)4288), Guid("795982AA-D73D-4242-AEDD-2C0116B3E5F9")]
	public interface IDanbury_Device
	{
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetDanburyDeviceInfo(out short pState, [MarshalAs(UnmanagedType.BStr)] out string bstrInfo);
	}
}

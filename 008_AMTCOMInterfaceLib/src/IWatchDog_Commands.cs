/*
 * Dual COM interface (flags 4288) with three getters returning an unsigned 32-bit SKU value and
 * two Int16 status results through out parameters.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[ComImportAttribute]
	[GuidAttribute("998244C7-91AE-4A39-ADCF-380C45360616")]
	[TypeLibTypeAttribute((short)4288)]
	public interface IWatchDog_Commands
	{
		[DispId(1)]
		[MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetSkuInfo(out System.UInt32 pInfo);

		/// <summary>
		/// The status results are shorts, not bools, so callers must compare the raw value.
		/// </summary>
		[DispId(2)]
		[MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void IsRcsCapable(out System.Int16 pStatus);

		[DispId(3)]
		[MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void IsSwitchToRcsAllowed(out System.Int16 pStatus);
	}
}

/*
 * Dual COM interface that reports feature state, customer type, platform type and manageability
 * mode through out parameters typed with this namespace's enums. Declaration order fixes each
 * method's vtable slot, and DispIds 3 to 7 serve late-bound callers.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[ComImport()]
	[Guid("86D71C1F-A911-4A55-A455-C7E4111C8EDF")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
	public interface IManageability_Commands
	{
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetTheFeatureState([In] FEATURES feat, out FEATURE_STATE pState);

		/// <summary>
		/// Returns every state in one call as a SAFEARRAY of shorts, marshaled to Int16[];
		/// GetTheFeatureState reads a single FEATURES entry as a FEATURE_STATE.
		/// </summary>
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetFeaturesState(out System.Int16[] ppStates);

		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetCustomerType(out AMT_COM_InterfaceLib.CUSTOMER_TYPE pType);

		[DispId(6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetPlatformType(out AMT_COM_InterfaceLib.PLATFORM_TYPE pType);

		[DispId(7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void GetMenageabiltyMode(out AMT_COM_InterfaceLib.MENAGEABILTY_MODE pMode);
	}
}

/*
 * Creatable COM class behind IManageability_Commands: new creates the COM object registered under
 * the class GUID, and the runtime forwards each extern method to it, so no managed body exists
 * here.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[Guid("7CABC14E-7C51-4AAA-AE3F-CFEB42D5016A")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport()]
	public class Manageability_CommandsClass : IManageability_Commands, Manageability_Commands
	{
		/// <summary>
		/// DispIds must match those in IManageability_Commands, because the compiler does not check
		/// them.
		/// </summary>
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetTheFeatureState([In] FEATURES feat, out FEATURE_STATE pState);

		/// <summary>
		/// The array arrives as Int16[] converted from a SAFEARRAY, and its length is not checked
		/// against FEATURES_NUM here.
		/// </summary>
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetFeaturesState(out System.Int16[] ppStates);

		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetCustomerType(out AMT_COM_InterfaceLib.CUSTOMER_TYPE pType);

		[DispId(6)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetPlatformType(out AMT_COM_InterfaceLib.PLATFORM_TYPE pType);

		[DispId(7)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetMenageabiltyMode(out AMT_COM_InterfaceLib.MENAGEABILTY_MODE pMode);
	}
}

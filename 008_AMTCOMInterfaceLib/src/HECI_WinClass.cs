/*
 * Creatable COM class implementing IHECI_Win: new creates the COM object registered under the
 * class GUID, and the runtime forwards each extern method to that object, raising a failing
 * HRESULT as an exception.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[Guid("E16E184E-B171-46A7-9548-50E24941E0D7")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport()]
	public class HECI_WinClass : IHECI_Win, HECI_Win
	{
		/// <summary>
		/// Request and response are both marshaled as VARIANTs, and these DispIds must match those
		/// in IHECI_Win.
		/// </summary>
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void ExecuteCommand([MarshalAs(UnmanagedType.Struct), In] object Request, [MarshalAs(UnmanagedType.Struct)] out object pResponse);
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Open([In] Guid val, [In] int pid);
		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void Close();
	}
}

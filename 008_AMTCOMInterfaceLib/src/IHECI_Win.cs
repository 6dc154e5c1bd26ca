/*
 * Dual COM interface with open, execute and close methods; its methods take vtable slots after
 * IDispatch in declaration order, so reordering them would call the wrong native method.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[ComImport(), TypeLibType((short)4288), Guid("44BD9753-4F0E-4265-80AE-F0DFCF679963")]
	public interface IHECI_Win
	{
		[DispId(3)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ExecuteCommand([MarshalAs(UnmanagedType.Struct), In] object Request, [MarshalAs(UnmanagedType.Struct)] out object pResponse);
		[DispId(4)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Open([In] Guid val, [In] int pid);
		[DispId(5)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Close();
	}
}

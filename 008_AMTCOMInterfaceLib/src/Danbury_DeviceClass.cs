/*
 * Creatable COM class for IDanbury_Device: constructing it with new makes the runtime create the
 * COM object registered under the class GUID, and its single extern method is forwarded to that
 * object.
 */
namespace AMT_COM_InterfaceLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;

	[Guid("FA1F00CD-4445-401B-ADDF-FA4126EAA7C2")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ComImport()]
	public class Danbury_DeviceClass : IDanbury_Device, Danbury_Device
	{
		[DispId(1)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		public virtual extern void GetDanburyDeviceInfo(out short pState, [MarshalAs(UnmanagedType.BStr)] out string bstrInfo);
	}
}

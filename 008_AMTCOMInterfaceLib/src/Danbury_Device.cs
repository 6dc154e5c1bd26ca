namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Coclass interface: carries the default interface's Guid and names the class that new creates.
	/// </summary>
	[ComImport(), Guid("795982AA-D73D-4242-AEDD-2C0116B3E5F9"), CoClass(typeof(Danbury_DeviceClass))]
	public interface Danbury_Device : IDanbury_Device
	{
	}
}

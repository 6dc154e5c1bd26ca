namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Coclass interface: carries the default interface's Guid and names the class that new creates.
	/// </summary>
	[ComImport(), Guid("86D71C1F-A911-4A55-A455-C7E4111C8EDF"), CoClass(typeof(Manageability_CommandsClass))]
	public interface Manageability_Commands : IManageability_Commands
	{
	}
}

namespace AMT_COM_InterfaceLib
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Coclass interface: carries the default interface's Guid and names the class that new creates.
	/// </summary>
	[ComImport(), Guid("44BD9753-4F0E-4265-80AE-F0DFCF679963"), CoClass(typeof(HECI_WinClass))]
	public interface HECI_Win : IHECI_Win
	{
	}
}

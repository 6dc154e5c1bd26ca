/*
 * Platform kind from GetPlatformType: MOBILE is 0, DESKTOP is 1, SERVER is 2 and WORKSTATION is 3.
 */
namespace AMT_COM_InterfaceLib
{
	public enum PLATFORM_TYPE
	{
		MOBILE,
		DESKTOP,
		SERVER,
		WORKSTATION
	}
}

/*
 * Mode returned by GetMenageabiltyMode: NONE is 0, NOT_KNOWN is 1, VPRO is 2 and STANDARD is 3.
 */
namespace AMT_COM_InterfaceLib
{
	public enum MENAGEABILTY_MODE
	{
		NONE,
		NOT_KNOWN,
		VPRO,
		STANDARD
	}
}

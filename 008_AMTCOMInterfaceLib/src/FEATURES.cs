/*
 * Feature identifiers numbered from 0; FEATURES_NUM equals 20, the count of entries before it.
 */
namespace AMT_COM_InterfaceLib
{
	public enum FEATURES
	{
		AMT,
		IRWT,
		QST,
		TDT,
		SOFTCREEK,
		VE,
		DT,
		NAND,
		MPC,
		ICC_OVER_CLOCK_IN,
		PAV,
		SPK,
		RCA,
		RPAT,
		IPV6,
		KVM,
		OCH,
		VLAN,
		TLS,
		CILA,
		FEATURES_NUM
	}
}

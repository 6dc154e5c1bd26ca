/*
 * Customer categories returned by GetCustomerType: CORPORATE is 0 and CONSUMER is 1.
 */
namespace AMT_COM_InterfaceLib
{
	public enum CUSTOMER_TYPE
	{
		CORPORATE,
		CONSUMER
	}
}

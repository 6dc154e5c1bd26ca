/*
 * State reported for a feature by GetTheFeatureState: NOT_PRESENT is 0, DISABLED is 1 and ENABLED
 * is 2.
 */
namespace AMT_COM_InterfaceLib
{
	public enum FEATURE_STATE
	{
		NOT_PRESENT,
		DISABLED,
		ENABLED
	}
}

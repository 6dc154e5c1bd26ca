/*
 * Lists key flag values as a uint enum nested in an empty class; isNonVolatile is 0 and sets no
 * bit.
 */
namespace TpmOrdinals.DataType
{
	public class TPM_KEY_FLAGS
	{
		public TPM_KEY_FLAGS () { }
		public enum _TPM_KEY_FLAGS : uint
		{
			isNonVolatile = 0x00000000,
			redirection = 0x00000001,
			migratable = 0x00000002,
			isVolatile = 0x00000004,
			pcrIgnoredOnRead = 0x00000008,
			migrateAuthority = 0x00000010,
		}
	}
}

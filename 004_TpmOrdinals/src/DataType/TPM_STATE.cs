using TpmOrdinals;
using TpmOrdinals.DataType;
namespace TpmOrdinals.DataType
{
	/// <summary>
	/// 4.21 TPM_STATE
	/// </summary>
	public class TPM_STATE
	{
		/// As described in specification, these constants cannot be directly compared.
		/// One can only use them to make descisions about certain things such as 
		/// what TPM version is being used.
		public  enum _TPM_STATE : int
		{
			/// <summary>
			/// The comment above holds: these values show no ordering and should not be compared as
			/// larger or smaller.
			/// </summary>
			TPM_S1 = 1,
			TPM_S2 = 2,
			TPM_S3 = 3,
			TPM_S4 = 4,
			TPM_S5 = 5, // 1.2
			TPM_S6 = 6, // 1.2
			TPM_S7 = 7, // 1.2
			TPM_S8 = 8, // 1.2+
		}
	}
}

using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	/// <summary>
	/// 4 VEN_SetFIPS
	/// </summary>
	public class VEN_SetFIPSResp:TPM_ORD_RESP
	{
		public VEN_SetFIPSResp():base()
		{
			// This vendor ordinal is written in directly; it is not taken from TPM_ORD.
			_ordinal=0x20000007;
		}
	
		public VEN_SetFIPSResp(TPM_HEADER header):base(header)
		{
			_ordinal = 0x20000007;
		}
	}
}

/*
 * Response with no payload of its own; both constructors only store the vendor FIPS ordinal in the
 * inherited ordinal field.
 */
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
			_ordinal=(uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetFIPS;
		}
	
		public VEN_SetFIPSResp(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetFIPS;
		}
	}
}

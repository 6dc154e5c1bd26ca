/*
 * Response with no payload fields of its own; both constructors only store the owner-install
 * ordinal in the inherited ordinal field.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	/// <summary>
	/// 8.2 TPM_SetOwnerInstall
	/// </summary>
	public class TPM_SetOwnerInstallResp:TPM_ORD_RESP
	{
		public TPM_SetOwnerInstallResp():base()
		{
			_ordinal=(uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerInstall;
		}
	
		public TPM_SetOwnerInstallResp(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerInstall;
		}
	}
}

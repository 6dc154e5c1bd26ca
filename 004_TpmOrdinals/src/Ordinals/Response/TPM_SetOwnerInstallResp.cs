using TpmOrdinals.Utils;
using TpmOrdinals.Exceptions;

namespace TpmOrdinals.Ordinals.Response
{
	/// <summary>
	/// 8.2 TPM_SetOwnerInstall
	/// </summary>
	public class TPM_SetOwnerInstallResp:TPM_ORD_RESP
	{
		public TPM_SetOwnerInstallResp():base()
		{
			// The reply has no fields past the header.
			_ordinal=(uint)TPM_ORD.TPM_ORD_SetOwnerInstall;
		}
	
		public TPM_SetOwnerInstallResp(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)TPM_ORD.TPM_ORD_SetOwnerInstall;
		}
	}
}

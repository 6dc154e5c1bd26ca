/*
 * Request for the owner capability query with no parameters of its own. Both constructors only set
 * its ordinal, and ToString prints the base fields followed by the auth trailer.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	/// <summary>
	/// TPM_GetCapabilityOwner
	/// </summary>
	public class TPM_GetCapabilityOwnerReq : TPM_ORD_REQ_AUTH1
	{
		public TPM_GetCapabilityOwnerReq():base()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapabilityOwner;


		}
	
		public TPM_GetCapabilityOwnerReq(TPM_HEADER header):base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapabilityOwner;
			
		}
		
		public override string ToString()
		{
			return base.ToString() + " Trailer1 : " + _trailer1.ToString() + Utils.Common.NEW_LINE;
		}
	}
}

/*
 * Represents a vendor request for the transport log, whose only field is a transport handle placed
 * after the base fields.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
	public class VEN_GetTransportLogReq : TPM_ORD_REQ
	{
		/// <summary>
		/// This handle carries no Sha1 mark, and neither constructor assigns it, so it keeps the
		/// default 0.
		/// </summary>
		[Order(Order = 2.0)]
		private uint _transHandle;
        
		public VEN_GetTransportLogReq()
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetTransportLog;
		}

		public VEN_GetTransportLogReq(TPM_HEADER header)
			: base(header)
		{
			_ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetTransportLog;
		}

		public override string ToString()
		{
			return base.ToString() + "TransHandle: " +
				Common.ValueOutput(_transHandle) + Common.NEW_LINE;
		}

		public uint TransHandle
		{
			get { return _transHandle; }
			set { _transHandle = value; }
		}
	}
}

using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class VEN_SetFIPSReq : TPM_ORD_REQ
	{
		/// <summary>
		/// This is a single byte on the wire right after the base fields. There is no Sha1
		/// attribute and no trailer, so the request is unauthorized.
		/// </summary>
		[Order(Order=2)]
		private byte _state;
		/// <summary>
		/// default constructor.
		/// </summary>
		public VEN_SetFIPSReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetFIPS;
			// A state of 0 is the default until State is set.
			_state			= 0; 
		}
        public VEN_SetFIPSReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetFIPS; 
            _state = 0;
        }
		/// <summary>
		/// Prints this message. 
		/// </summary>
		/// <returns>String format for request message</returns>
		public override String ToString()
		{
			return  base.ToString()
				+ "STATE: " + Common.ValueOutput( _state ) + Common.NEW_LINE;
		}

		// Propeties

		/// <summary>
		/// property State
		/// </summary>
		public byte State
		{
			get
			{
				return _state;
			}
			set
			{
				this._state = value;
			}
		}
	}
}

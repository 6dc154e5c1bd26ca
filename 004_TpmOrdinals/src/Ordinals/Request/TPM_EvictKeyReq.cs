/*
 * Builds the EvictKey request, a request with no authorisation trailer that carries one key handle
 * to evict.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_EvictKeyReq : TPM_ORD_REQ
	{
		/// <summary>
		/// Unlike the fields of the authorised requests, this one has no Sha1 attribute; Order=2
		/// sets its place in the field sequence.
		/// </summary>
		[Order(Order=2)]
		private UInt32 _evictHandle;
		/// <summary>
		/// default constructor.
		/// </summary>
		public TPM_EvictKeyReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EvictKey;
			_evictHandle	= 0; 
		}
        /// <summary>
        /// Passes the header to the base, then sets the EvictKey ordinal and a zero handle, as the
        /// parameterless constructor does.
        /// </summary>
        public TPM_EvictKeyReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_EvictKey;
            _evictHandle = 0;
        }
		/// <summary>
		/// Prints this message. 
		/// </summary>
		/// <returns>String format for request message</returns>
		public override String ToString()
		{
			return  base.ToString()
				+ "EVICT HANDLE: " + Common.ValueOutput( _evictHandle ) + Common.NEW_LINE;
		}

		// Propeties

		/// <summary>
		/// property evictHandle
		/// </summary>
		public UInt32 EvictHandle
		{
			get
			{
				return _evictHandle;
			}
			set
			{
				this._evictHandle = value;
			}
		}
	}
}

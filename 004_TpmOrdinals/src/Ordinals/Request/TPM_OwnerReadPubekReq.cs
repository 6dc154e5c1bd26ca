/*
 * Builds the OwnerReadPubek request, which has no parameters of its own beyond the ordinal and the
 * inherited single authorisation trailer.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_OwnerReadPubekReq : TPM_ORD_REQ_AUTH1
	{
		/// <summary>
		/// Default Constructor
		/// </summary>
		public TPM_OwnerReadPubekReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadPubek;
		}
        /// <summary>
        /// Constructor with header
        /// </summary>
        public TPM_OwnerReadPubekReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadPubek;
        }
		/// <summary>
		/// output  
		/// </summary>
		public override String ToString()
		{
			// Only the base text and the trailer are printed, since there are no other fields.
			return  base.ToString()
				+ "Trailer "      + _trailer1.ToString() + Common.NEW_LINE;
		}
	}
}

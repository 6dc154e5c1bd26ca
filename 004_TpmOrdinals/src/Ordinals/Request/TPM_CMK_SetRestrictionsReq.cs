/*
 * Builds the CMK_SetRestrictions request, an authorised single-session request that carries one
 * 32-bit restriction value ahead of the inherited trailer.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
	public class TPM_CMK_SetRestrictionsReq : TPM_ORD_REQ_AUTH1
	{
		/// <summary>
		/// Order=2 sets its place among the ordered fields, and it carries Sha1 like the parameters
		/// of the other authorised requests.
		/// </summary>
		[Order(Order=2)]
		[Sha1()]
		private UInt32 _restriction;
		/// <summary>
		/// default constructor.
		/// </summary>
		public TPM_CMK_SetRestrictionsReq()
		{
			_ordinal		= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_SetRestrictions;
			_restriction	= 0; 
		}

        /// <summary>
        /// Passes the header to the base, then sets the same ordinal and zero restriction as the
        /// parameterless constructor.
        /// </summary>
        public TPM_CMK_SetRestrictionsReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_SetRestrictions;
            _restriction = 0;
        }
		/// <summary>
		/// Prints this message. 
		/// </summary>
		/// <returns>String format for request message</returns>
		public override String ToString()
		{
			// Common.CmkDelegateOutout formats the restriction value, and the auth trailer is
			// printed last.
			return  base.ToString()
				+ "Restriction: " + Common.CmkDelegateOutout( _restriction ) + Common.NEW_LINE
				+ "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
		}

		// Propeties

		/// <summary>
		/// property restriction
		/// </summary>
		public UInt32 Restriction
		{
			get
			{
				return _restriction;
			}
			set
			{
				this._restriction = value;
			}
		}
	}
}

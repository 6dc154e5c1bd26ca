/*
 * Holds the ReadPubek response: the public endorsement key followed by a checksum digest. There is
 * no authorisation trailer, since it derives from TPM_ORD_RESP.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
	public class TPM_ReadPubekResp : TPM_ORD_RESP
	{
		[Order(Order = 2)]
		[Sha1()]
		private TPM_PUBKEY _pubEndorsementKey;
		[Sha1()]
		[Order(Order = 3)]
		private TPM_DIGEST _checksum;

	
		/// <summary>
		/// Both constructors create empty key and digest objects, so the properties and ToString
		/// see null only if a caller assigns it.
		/// </summary>
		public TPM_ReadPubekResp()
		{
			_ordinal			= (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReadPubek;

            _pubEndorsementKey  = new TPM_PUBKEY();

            _checksum = new TPM_DIGEST();
		}
        public TPM_ReadPubekResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (UInt32)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReadPubek;
            _pubEndorsementKey = new TPM_PUBKEY();
            _checksum = new TPM_DIGEST();
        }
		public override String ToString()
		{
			String response = base.ToString();

            // The key and checksum are printed only when the return code is TPM_SUCCESS; any other
            // code prints the base text alone.
            if (_returnCode == (UInt32)DataEnum.TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                response += "PubEndorsementKey: " + PubEndorsementKey.ToString() +
                           "CheckSum: " + _checksum.ToString() + Common.NEW_LINE;
            }
			return response;
		}

		// Properties
		public TPM_PUBKEY PubEndorsementKey
		{
			get
			{
				return _pubEndorsementKey;
			}
			set
			{
				this._pubEndorsementKey = value;
			}
		}
		
		public TPM_DIGEST Checksum
		{
			get
			{
				return _checksum;
			}
			set
			{
				this._checksum = value;
			}
		}
	}
}

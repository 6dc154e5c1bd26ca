/*
 * Holds the CreateRevocableEK response. After the header and return code it carries the public
 * endorsement key, a checksum digest and the EK reset nonce, at Orders 2 to 4. It extends
 * TPM_ORD_RESP, so it has no auth trailer. Both constructors preset the ordinal and give each
 * payload field a new object.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
   public class TPM_CreateRevocableEKResp : TPM_ORD_RESP
   {
      [Order(Order = 2)]
      [Sha1]
      private TPM_PUBKEY _pubEndorsementKey;
      [Sha1]
      [Order(Order = 3)]
      private TPM_DIGEST _checksum;
      [Order(Order = 4)]
      [Sha1]
      private TPM_NONCE _outputEKreset;

      public TPM_CreateRevocableEKResp()
         : base()
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateRevocableEK;
         _pubEndorsementKey = new TPM_PUBKEY();
         _checksum = new TPM_DIGEST();
         _outputEKreset = new TPM_NONCE();
      }
      public TPM_CreateRevocableEKResp(TPM_HEADER header) : base(header)
		{
			_ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateRevocableEK;
         _pubEndorsementKey = new TPM_PUBKEY();
         _checksum = new TPM_DIGEST();
         _outputEKreset = new TPM_NONCE();
      }
      /// <summary>
      /// A Size equal to TPM_HEADER_SIZE leaves no room for payload, so only the header and return
      /// code are printed. Any other Size prints all three payload fields as well.
      /// </summary>
      public override string ToString()
      {
         if (Size == TPM_CONSTANT.TPM_HEADER_SIZE)
         {
            return base.ToString();
         }
         else
         {
            return base.ToString() 
            + "PubEndorsementKey: " + _pubEndorsementKey.ToString()
            + "CheckSum: " + _checksum.ToString()
            + "OutputEKreset: " + _outputEKreset.ToString() + Common.NEW_LINE;
         }
      }
      public TPM_PUBKEY PubEndorsementKey
		{
			get { return _pubEndorsementKey; }
			set { _pubEndorsementKey = value; }
		}
		
		public TPM_DIGEST CheckSum
		{
			get { return _checksum; }
			set { _checksum = value; }
		}
		
		public TPM_NONCE OutputEKreset
		{
			get { return _outputEKreset; }
			set { _outputEKreset = value; }
		}
	}
}

/*
 * Models the response to CMK_ApproveMA on top of a base with one auth trailer. Its single body
 * field is a digest at Order 2. Both constructors set the ordinal and an empty digest. ToString
 * prints the digest and trailer only when the response is longer than a bare header.
 */
using System.Text;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{    
    public class TPM_CMK_ApproveMAResp : TPM_ORD_RESP_AUTH1
    {
        #region Member Fields
        [Order(Order = 2), Sha1()]
        private TPM_DIGEST _outData;  // An SHA-1 calculated over a TPM_CMK_MigAuth structure      
        #endregion
        //

        #region Constructors
        public TPM_CMK_ApproveMAResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ApproveMA;
            _outData = new TPM_DIGEST();
        }

        public TPM_CMK_ApproveMAResp(TPM_HEADER header)
			: base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_ApproveMA;
            _outData = new TPM_DIGEST();            
        }
        #endregion
        //

        #region Legacy Properties
        public TPM_DIGEST OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // A response exactly one header long is the error case and has no body. Printing only
            // the base output avoids showing the digest and trailer, which were never filled.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                // error
                return base.ToString();
            }
            StringBuilder retStr = new StringBuilder();
            retStr.Append(base.ToString());
            retStr.Append("OutData: " + _outData.ToString() + Common.NEW_LINE);
            retStr.Append("Trailer1: " + Trailer1.ToString() + Common.NEW_LINE);
            return retStr.ToString();
        }
        #endregion
    }       
}

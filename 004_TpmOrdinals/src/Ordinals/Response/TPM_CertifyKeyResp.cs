/*
 * Models the response to CertifyKey on top of a base with two auth trailers. Its body is certify
 * info, a 32-bit length, and a data array whose length the Size attribute ties to that count. Both
 * constructors set the ordinal, an empty certify info and a zero size, and they leave the array
 * null. ToString prints the body and both trailers unless the response is only a header long.
 */
using System.Text;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{    
    public class TPM_CertifyKeyResp : TPM_ORD_RESP_AUTH2
    {
        #region Member Fields
        [Order(Order = 2), Sha1()]
        private TPM_CERTIFY_INFO_GEN _certifyInfo;
        [Order(Order = 3), Sha1()]
        private uint _outDataSize;
        /// <summary>
        /// Starts out null. The OutData setter does not update _outDataSize, so the two must be set
        /// together.
        /// </summary>
        [Order(Order = 4), Size(VariableSize = "_outDataSize"), Sha1()]
        private byte[] _outData;
        #endregion
        //

        #region Constructors
        public TPM_CertifyKeyResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey;
            _certifyInfo = new TPM_CERTIFY_INFO_GEN();
            _outDataSize = 0;
        }

        public TPM_CertifyKeyResp(TPM_HEADER header)
            : base(header)
        {            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey;
            _certifyInfo = new TPM_CERTIFY_INFO_GEN();
            _outDataSize = 0;
        }
        #endregion
        //

        #region Legacy Properties
        public TPM_CERTIFY_INFO_GEN CertifyInfo
        {
            get { return _certifyInfo; }
            set { _certifyInfo = value; }
        }

        public uint OutDataSize
        {
            get { return _outDataSize; }
            set { _outDataSize = value; }
        }

        public byte[] OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // For a header-only error response, only the base output is printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                // error
                return base.ToString();
            }
            StringBuilder retStr = new StringBuilder();
            retStr.Append(base.ToString());
            // Unlike the lines after it, this appends no NEW_LINE of its own.
            retStr.Append(" CertifyInfo: " + _certifyInfo.ToString());
            retStr.Append(" OutDataSize: " + Common.ValueOutput(_outDataSize) + Common.NEW_LINE);
            // _outData is passed to HexEncoding as it is, even when it is null.
            retStr.Append(" OutData: " + HexEncoding.ToString(_outData) + Common.NEW_LINE);
            retStr.Append(" TrailerAuth1: " + Trailer1.ToString() + Common.NEW_LINE);
            retStr.Append(" TrailerAuth2: " + Trailer2.ToString() + Common.NEW_LINE);
            return retStr.ToString();
        }
        #endregion
    }       
}

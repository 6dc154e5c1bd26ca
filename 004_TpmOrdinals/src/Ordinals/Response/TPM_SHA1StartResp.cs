/*
 * Models the response to SHA1Start, which has one uint body field at Order 2. Both constructors
 * set the ordinal and start the value at 0. ToString appends the value only when the response is
 * longer than a header.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{    
    public class TPM_SHA1StartResp : TPM_ORD_RESP
    {                
        #region Member Fields          
        [Order(Order = 2), Sha1()]
        private uint _maxNumBytes;
        #endregion
        //

        #region Constructors
        public TPM_SHA1StartResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Start;
            _maxNumBytes = 0;
        }

        public TPM_SHA1StartResp(TPM_HEADER header)
            : base(header)
        {            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Start;
            _maxNumBytes = 0;
        }
        #endregion
        //

        #region Legacy Properties
        public uint MaxNumBytes
        {
            get { return _maxNumBytes; }
            set { _maxNumBytes = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // A response exactly one header long is the error case with no body, so _maxNumBytes
            // is left out.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                // error
                return base.ToString();
            }
            return base.ToString() + " MaxNumBytes: " + Common.ValueOutput(_maxNumBytes) + Common.NEW_LINE;
        }
        #endregion
    }          
}

/*
 * Holds the one-authorization response to TPM_ORD_TakeOwnership, whose body is the _srkPub key
 * structure. Constructors set the ordinal and an empty key.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_TakeOwnership
    ///  
    /// The returned value is the encrypted result.
    /// 
    /// </summary>
    public class TPM_TakeOwnershipResp : TPM_ORD_RESP_AUTH1
    {

        [Sha1, Order(Order = 2)]
        private TPM_KEY_GEN _srkPub;

        public TPM_TakeOwnershipResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TakeOwnership;
            this._srkPub = new TPM_KEY_GEN();
        }

        public TPM_TakeOwnershipResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TakeOwnership;
            this._srkPub = new TPM_KEY_GEN();
        }

        public override String ToString()
        {
            String output = base.ToString();
            // Unlike the siblings that test the response size, this checks the return code. The
            // key and trailer are printed only on TPM_SUCCESS, so any error code yields the base
            // text alone.
            if (this._returnCode == (uint)DataEnum.TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                output += "srk Pub " + this._srkPub.ToString() + Common.NEW_LINE +
                             "Trailer1 " + this._trailer1.ToString() + Common.NEW_LINE;
            }

            return output;
        }

        public TPM_KEY_GEN SrkPub
        {
            get { return _srkPub; }
            set { _srkPub = value; }
        }
    }
}

using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Fields marked Sha1 take part in the response digest, in their Order, from outDataSize
    /// through changeProof.
    /// </summary>
    public class TPM_ChangeAuthAsymFinishResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// UINT32
        /// This is the size of the data to be returned.
        /// </summary>
        [Order(Order = 2)]
        [Sha1()]
        private uint _outDataSize;

        /// <summary>
        /// BYTE[outDataSize]
	    /// This is the encrypted new authorization data for the target entity.
        /// </summary>
        [Size(VariableSize = "_outDataSize")]
        [Order(Order = 3)]
        [Sha1()]
        private byte[] _outData;

        /// <summary>
        /// TPM_NONCE
        /// This is the salt value used in encrypting the new authorization data.
        /// </summary>
        [Order(Order = 4)]
        [Sha1()]
        private TPM_NONCE _saltNonce;

        /// <summary>
        /// TPM_DIGEST
        /// This is an HMAC created by the TPM to prove that new authorization data 
        /// was applied to the targetted entity.
        /// </summary>
        [Sha1()]
        [Order(Order = 5)]
        private TPM_DIGEST _changeProof;

        public TPM_ChangeAuthAsymFinishResp()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymFinish;
            _outDataSize = 0;
            _saltNonce = new TPM_NONCE();
            _changeProof = new TPM_DIGEST();
        }
        public TPM_ChangeAuthAsymFinishResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymFinish;
            _outDataSize = 0;
            _saltNonce = new TPM_NONCE();
            _changeProof = new TPM_DIGEST();
        }

        public override String ToString()
        {
            String output = base.ToString();

            // The body and trailer are shown only on success, because a failed response carries no
            // output fields.
            if (_returnCode == (UInt32)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                output = output + "OutDataSize: " + Common.ValueOutput(_outDataSize) + Common.NEW_LINE
                + "OutData: " + HexEncoding.ToString(_outData) + Common.NEW_LINE
                + "SaltNonce: " + _saltNonce.ToString() + Common.NEW_LINE
                + "ChangeProof: " + _changeProof.ToString() + Common.NEW_LINE
                + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
            }

            return output;
        }
        
        /// <summary>
        /// Changing this without resizing OutData breaks the size rule used when packing.
        /// </summary>
        public uint OutDataSize
        {
            get
            {
                return _outDataSize;
            }
            set
            {
                _outDataSize = value;
            }
        }

        public byte[] OutData
        {
            get
            {
                return _outData;
            }
            set
            {
                _outData = value;
            }
        }

        public TPM_NONCE SaltNonce
        {
            get
            {
                return _saltNonce;
            }
            set
            {
                _saltNonce = value;
            }
        }

        public TPM_DIGEST ChangeProof
        {
            get
            {
                return _changeProof;
            }
            set
            {
                _changeProof = value;
            }
        }
    }
}

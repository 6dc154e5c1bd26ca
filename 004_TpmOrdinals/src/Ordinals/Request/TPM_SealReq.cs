/*
 * Builds the one-authorization TPM_ORD_Seal request: a key handle, encrypted auth data, a PCR info
 * structure and the data to seal, with each size field placed before its variable part. Both
 * constructors set the ordinal, zero the handle and the sizes, and create empty auth and PCR
 * objects, leaving _inData null. The sizes are plain fields that callers set alongside the data
 * they describe.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TPM_ORD_Seal
    /// </summary>
    public class TPM_SealReq : TPM_ORD_REQ_AUTH1
    {

        /// <summary>
        /// Unlike the other body fields, the key handle has no Sha1 attribute.
        /// </summary>
        [Order( Order=2)]
        private UInt32 _keyHandle;

        [Sha1, Order(Order= 3)]
        private TPM_AUTHDATA _encAuth;

        /// <summary>
        /// Not derived from _pcrInfo, so a caller that sets PcrInfo also sets this to match.
        /// </summary>
        [Sha1, Order(Order = 4)]
        private UInt32 _pcrInfoSize;

        [Sha1, Order(Order = 5)]
        private TPM_PCR_GEN _pcrInfo;

        [Order(Order = 6), Sha1]
        private UInt32 _inDataSize;

        /// <summary>
        /// The attribute names the length field by its string name, so renaming _inDataSize means
        /// changing this text too. For 5 bytes of data, InDataSize should be 5.
        /// </summary>
        [Size(VariableSize = "_inDataSize"), Sha1, Order(Order=7)]
        private byte[] _inData;

        public TPM_SealReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Seal;
            this._keyHandle = 0;
            this._encAuth = new TPM_AUTHDATA();
            this._pcrInfo = new TPM_PCR_GEN();
            this._pcrInfoSize = 0;
            this._inDataSize = 0;
        }

        public TPM_SealReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Seal;
            this._keyHandle = 0;
            this._encAuth = new TPM_AUTHDATA();
            this._pcrInfo = new TPM_PCR_GEN();
            this._pcrInfoSize = 0;
            this._inDataSize = 0;
        }

        public override String ToString()
        {

            String pcrInfoSTR = String.Empty;
            // PcrInfo can be set to null, so in that case it prints as an empty string. The other
            // fields are printed without a check.
            if(_pcrInfo != null)
            {
                pcrInfoSTR = _pcrInfo.ToString();
            }
            return base.ToString() + "KEY HANDLE: " + Common.ValueOutput(_keyHandle)+Common.NEW_LINE +
                "ENC AUTH: " + _encAuth.ToString()+Common.NEW_LINE+
                "PCR INFO SIZE: " + Common.ValueOutput(_pcrInfoSize)+Common.NEW_LINE+
                "PCR INFO: " + pcrInfoSTR+Common.NEW_LINE+
                "IN DATA SIZE: " + Common.ValueOutput(_inDataSize)+Common.NEW_LINE+
                "IN DATA: "+HexEncoding.ToString(_inData)+Common.NEW_LINE+
                "TRAILER AUTH1:"+_trailer1.ToString()+Common.NEW_LINE;
        }

        public UInt32 KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }

        public TPM_AUTHDATA EncAuth
        {
            get { return _encAuth; }
            set { _encAuth = value; }
        }

        public UInt32 PcrInfoSize
        {
            get { return _pcrInfoSize; }
            set { _pcrInfoSize = value; }
        }

        public TPM_PCR_GEN PcrInfo
        {
            get { return _pcrInfo; }
            set { _pcrInfo = value; }
        }

        public UInt32 InDataSize
        {
            get { return _inDataSize; }
            set { _inDataSize = value; }
        }

        public byte[] InData
        {
            get { return _inData; }
            set { _inData = value; }
        }
    }
}

/*
 * Models the response to ChangeAuthAsymStart on top of a base with one auth trailer. Its fields,
 * at Order 2 to 6, are certify info, a signature length, the signature bytes, a 32-bit handle and
 * a key. Both constructors set the same defaults: new certify info and key objects, zeros for the
 * size and handle, and a null signature. ToString prints every field and the trailer unless the
 * response is only a header long.
 */
using System.Text;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{    
    public class TPM_ChangeAuthAsymStartResp : TPM_ORD_RESP_AUTH1
    {
        #region Member fields
        [Order(Order = 2), Sha1()]
        private TPM_CERTIFY_INFO _certifyInfo;
        [Order(Order = 3), Sha1()]
        private uint _sigSize;
        /// <summary>
        /// The Size attribute ties this array to _sigSize. The Sig setter does not update that
        /// size, so both must be set together.
        /// </summary>
        [Order(Order = 4), Size(VariableSize = "_sigSize"), Sha1()]
        private byte[] _sig;
        [Order(Order = 5), Sha1()]        
        private uint _ephHandle;        
        [Order(Order = 6), Sha1()]
        private TPM_KEY _tempKey;
        #endregion
        //

        #region Constructors
        public TPM_ChangeAuthAsymStartResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymStart;
            _certifyInfo = new TPM_CERTIFY_INFO();
            _sigSize = 0;
            _ephHandle = 0;
            _tempKey = new TPM_KEY();            
        }

        public TPM_ChangeAuthAsymStartResp(TPM_HEADER header)
			: base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymStart;
            _certifyInfo = new TPM_CERTIFY_INFO();
            _sigSize = 0;
            _ephHandle = 0;
            _tempKey = new TPM_KEY();            
        }
        #endregion
        //

        #region Legacy Properties
        public TPM_CERTIFY_INFO CertifyInfo
        {
            get { return _certifyInfo; }
            set { _certifyInfo = value; }
        }

        public uint SigSize
        {
            get { return _sigSize; }
            set { _sigSize = value; }
        }

        public byte[] Sig
        {
            get { return _sig; }
            set { _sig = value; }
        }

        public uint EphHandle
        {
            get { return _ephHandle; }
            set { _ephHandle = value; }
        }

        public TPM_KEY TempKey
        {
            get { return _tempKey; }
            set { _tempKey = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // A header-only response is the error case, so only the base output is returned.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                // error
                return base.ToString();
            }
            StringBuilder retStr = new StringBuilder();
            retStr.Append(base.ToString());
            retStr.Append("CertifyInfo: " + _certifyInfo.ToString() + Common.NEW_LINE);
            retStr.Append("SigSize: " + Common.ValueOutput(_sigSize) + Common.NEW_LINE);
            retStr.Append("Sig: " + HexEncoding.ToString(_sig) + Common.NEW_LINE);
            retStr.Append("EphHandle: " + Common.ValueOutput(_ephHandle) + Common.NEW_LINE);
            retStr.Append("TempKey: " + _tempKey.ToString() + Common.NEW_LINE);
            // This last line has no trailing NEW_LINE, unlike the lines above it.
            retStr.Append("Trailer1: " + Trailer1.ToString());
            return retStr.ToString();
        }
        #endregion
    }            
}

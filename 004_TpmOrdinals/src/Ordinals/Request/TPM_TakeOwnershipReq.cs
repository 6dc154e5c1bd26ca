/*
 * Builds a request for the TakeOwnership ordinal on top of a base with one auth trailer. Its
 * fields, at Order 2 to 7, are a protocol ID, two encrypted auth blobs each preceded by its size,
 * and the SRK key parameters. Both constructors set the same defaults: the owner protocol ID, zero
 * sizes, and a storage key using RSA with OAEP-SHA1 encryption, no signature scheme, 2048-bit
 * length, two primes and auth always required. The blobs stay null until they are set. Their
 * setters do not touch the sizes, so the caller must set each blob together with its size.
 */
using System.Text;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class TPM_TakeOwnershipReq : TPM_ORD_REQ_AUTH1
    {
        #region Member Fields
        [Order(Order = 2), Sha1()]
        private ushort _protocolID;
        [Order(Order = 3), Sha1()]
        private uint _encOwnerAuthSize;
        /// <summary>
        /// The Size attribute names _encOwnerAuthSize as this array's length. For a 256-byte blob,
        /// EncOwnerAuthSize must also be set to 256.
        /// </summary>
        [Order(Order = 4), Size(VariableSize = "_encOwnerAuthSize"), Sha1()]
        private byte[] _encOwnerAuth;
        [Order(Order = 5), Sha1()]
        private uint _encSrkAuthSize;
        /// <summary>
        /// Paired with _encSrkAuthSize in the same way, and likewise not updated by the EncSrkAuth
        /// setter.
        /// </summary>
        [Order(Order = 6), Size(VariableSize = "_encSrkAuthSize"), Sha1()]
        private byte[] _encSrkAuth;
        /// <summary>
        /// Declared as TPM_KEY_GEN, but both constructors assign a TPM_KEY here and then set its
        /// properties.
        /// </summary>
        [Order(Order = 7), Sha1()]
        private TPM_KEY_GEN _srkParams;
        #endregion
        //

        #region Constructors
        public TPM_TakeOwnershipReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TakeOwnership;
            _protocolID = (ushort)TPM_PROTOCOL_ID._TPM_PROTOCOL_ID.TPM_PID_OWNER;
            _encOwnerAuthSize = 0;
            _encSrkAuthSize = 0;
            _srkParams = new TPM_KEY();
            _srkParams.KeyUsage = (ushort)TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_STORAGE;
            _srkParams.KeyFlags = 0;
            _srkParams.AlgorithmParms.AlgorithmID = (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA;
            _srkParams.AlgorithmParms.EncScheme = (ushort)TPM_KEY_USAGE._TPM_ENC_SCHEME.TPM_ES_RSAESOAEP_SHA1_MGF1;
            _srkParams.AlgorithmParms.SigScheme = (ushort)TPM_KEY_USAGE._TPM_SIG_SCHEME.TPM_SS_NONE;
            TPM_RSA_KEY_PARMS inData = new TPM_RSA_KEY_PARMS();
            inData.ExponentSize = 0;
            // 0x800 is 2048, given as the key length, with two primes. ExponentSize 0 means that
            // no exponent bytes are supplied.
            inData.KeyLength = 0x800;
            inData.NumPrimes = 0x2;
            // ParmSize comes from Pack.Size over the same inData that Pack.ToBuffer serializes
            // next. Any change to inData must therefore be made before both calls.
            _srkParams.AlgorithmParms.ParmSize = Pack.Size(inData);
            _srkParams.AlgorithmParms.Parms = Pack.ToBuffer(inData);
            _srkParams.AuthDataUsage = (byte)TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE.TPM_AUTH_ALWAYS;
            // _srkParams.Pcrinfosize is 0 since there is no PcrInfo for the SRK.  It is filled in during the Pack.ToBuffer.
            // _srkParams.PubKeySize is 0 since there is no pub key defined for the SRK.  It is filled in during the Pack.ToBuffer.
        }

        /// <summary>
        /// Repeats the default constructor's SRK setup after base(header). A change to these
        /// defaults must be made in both constructors.
        /// </summary>
        public TPM_TakeOwnershipReq(TPM_HEADER header)
			: base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TakeOwnership;
            _protocolID = (ushort)TPM_PROTOCOL_ID._TPM_PROTOCOL_ID.TPM_PID_OWNER;
            _encOwnerAuthSize = 0;
            _encSrkAuthSize = 0;
            _srkParams = new TPM_KEY();
            _srkParams.KeyUsage = (ushort)TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_STORAGE;
            _srkParams.KeyFlags = 0;
            _srkParams.AlgorithmParms.AlgorithmID = (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA;
            _srkParams.AlgorithmParms.EncScheme = (ushort)TPM_KEY_USAGE._TPM_ENC_SCHEME.TPM_ES_RSAESOAEP_SHA1_MGF1;
            _srkParams.AlgorithmParms.SigScheme = (ushort)TPM_KEY_USAGE._TPM_SIG_SCHEME.TPM_SS_NONE;
            TPM_RSA_KEY_PARMS inData = new TPM_RSA_KEY_PARMS();
            inData.ExponentSize = 0;
            inData.KeyLength = 0x800;
            inData.NumPrimes = 0x2;
            _srkParams.AlgorithmParms.ParmSize = Pack.Size(inData);
            _srkParams.AlgorithmParms.Parms = Pack.ToBuffer(inData);
            _srkParams.AuthDataUsage = (byte)TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE.TPM_AUTH_ALWAYS;
            // _srkParams.Pcrinfosize is 0 since there is no PcrInfo for the SRK.  It is filled in during the Pack.ToBuffer.
            // _srkParams.PubKeySize is 0 since there is no pub key defined for the SRK.  It is filled in during the Pack.ToBuffer.
        }
        #endregion
        //

        #region Legacy Properties
        public ushort ProtocolID
        {
            get { return _protocolID; }
            set { _protocolID = value; }
        }

        public uint EncOwnerAuthSize
        {
            get { return _encOwnerAuthSize; }
            set { _encOwnerAuthSize = value; }
        }

        public byte[] EncOwnerAuth
        {
            get { return _encOwnerAuth; }
            set { _encOwnerAuth = value; }
        }

        public uint EncSrkAuthSize
        {
            get { return _encSrkAuthSize; }
            set { _encSrkAuthSize = value; }
        }

        public byte[] EncSrkAuth
        {
            get { return _encSrkAuth; }
            set { _encSrkAuth = value; }
        }

        public TPM_KEY_GEN SrkParams
        {
            get { return _srkParams; }
            set { _srkParams = value; }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // Passes the blobs to HexEncoding even when they are null. It calls ToString directly
            // on _srkParams and on the base field _trailer1.
            StringBuilder retStr = new StringBuilder();            
            retStr.Append(base.ToString());
            retStr.Append("protocol ID " + Common.ProtocolIdOutput(_protocolID) + Common.NEW_LINE);
            retStr.Append("enc Owner Auth Size " + Common.ValueOutput(_encOwnerAuthSize) + Common.NEW_LINE);
            retStr.Append("enc Owner Auth " + HexEncoding.ToString(_encOwnerAuth) + Common.NEW_LINE);
            retStr.Append("enc Srk Auth Size " + Common.ValueOutput(_encSrkAuthSize) + Common.NEW_LINE);
            retStr.Append("enc Srk Auth " + HexEncoding.ToString(_encSrkAuth) + Common.NEW_LINE);
            retStr.Append("srk Params " + _srkParams.ToString() + Common.NEW_LINE);
            retStr.Append("Trailer1 " + _trailer1.ToString() + Common.NEW_LINE);
            return retStr.ToString();
        }
        #endregion
    }      
}

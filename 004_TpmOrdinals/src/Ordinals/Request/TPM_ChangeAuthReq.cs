/*
 * Holds the input operands of a ChangeAuth request on top of the two-session request base: a
 * parent key handle, a protocol ID, the new authorization value, the entity type and an encrypted
 * data block whose length sits in a separate size field. Both constructors set the ordinal and
 * fill the same defaults, with the SRK as parent and a key as entity type. ToString prints the
 * base fields, then each operand, then both auth trailers.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 186
    /// Incoming Operands and Sizes
    /// </summary>
    public class TPM_ChangeAuthReq : TPM_ORD_REQ_AUTH2
    {
        /// <summary>
        /// The parent handle carries no Sha1 mark, unlike every operand from the protocol ID
        /// through the encrypted data.
        /// </summary>
        [Order(Order = 2.0)]
        private uint _parentHandle;
        [Sha1]
        [Order(Order = 3.0)]
        private ushort _protocolID;
        [Order(Order = 4.0)]
        [Sha1]
        private TPM_AUTHDATA _newAuth;
        [Sha1]
        [Order(Order = 5.0)]
        private ushort _entityType;
        [Order(Order = 6.0)]
        [Sha1]
        private uint _encDataSize;
        /// <summary>
        /// The Size attribute names _encDataSize as a string, so renaming that field means editing
        /// this literal too. Callers setting EncData should keep EncDataSize equal to its length,
        /// because the two properties are set independently.
        /// </summary>
        [Sha1]
        [Order(Order = 7.0)]
        [Size(VariableSize="_encDataSize")]
        private byte[] _encData;

        #region Constructors
        public TPM_ChangeAuthReq()
            : base()
        {
            // These defaults repeat those of the header constructor below, so a change to one
            // should be mirrored in the other; _encData starts null with a size of 0.
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuth;
            _parentHandle = (uint)DataType.TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK;  
            _protocolID = 0x0004; 
            _newAuth = new TPM_AUTHDATA();
            _entityType = (ushort)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_KEY;
            _encDataSize = 0;
            _encData = null;            
        }
        public TPM_ChangeAuthReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuth;
            _parentHandle = (uint)DataType.TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK; 
            _protocolID = 0x0004; 
            _newAuth = new TPM_AUTHDATA();
            _entityType = (ushort)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_KEY;
            _encDataSize = 0;
            _encData = null;
        }                
        #endregion

        /// <summary>
        /// The two trailers come from the two-session base and are read directly, so both must be
        /// non-null when this is called.
        /// </summary>
        public override string ToString()
        {
            return base.ToString() +
                "ParentHandle: " + Common.KeyHandleOutput(_parentHandle) + Common.NEW_LINE +  
                "ProtocolID: " + Common.ProtocolIdOutput(_protocolID) + Common.NEW_LINE +
                "NewAuth: " + _newAuth.ToString() + Common.NEW_LINE +
                "EntityType: " + Common.EntityTypeOutput(_entityType) + Common.NEW_LINE +
                "EncDataSize: " + Common.ValueOutput(_encDataSize) + Common.NEW_LINE +
                "EncData: " + TpmOrdinals.Utils.HexEncoding.ToString(_encData) + Common.NEW_LINE +
                "TrailerAuth1: " + Common.NEW_LINE + _trailer1.ToString() + Common.NEW_LINE +
                "TrailerAuth2: " + Common.NEW_LINE + _trailer2.ToString() + Common.NEW_LINE;
        }

        #region Public Properties
        public uint ParentHandle
        {
            get { return _parentHandle; }
            set { _parentHandle = value; }
        }
        public ushort ProtocolID
        {
            get { return _protocolID; }
            set { _protocolID = value; }
        }
        public TPM_AUTHDATA NewAuth
        {
            get { return _newAuth; }
            set { _newAuth = value; }
        }
        public ushort EntityType
        {
            get { return _entityType; }
            set { _entityType = value; }
        }

        public uint EncDataSize
        {
            get { return _encDataSize; }
            set { _encDataSize = value; }
        }
        public byte[] EncData
        {
            get { return _encData; }
            set { _encData = value; }
        }
        #endregion
    }
}

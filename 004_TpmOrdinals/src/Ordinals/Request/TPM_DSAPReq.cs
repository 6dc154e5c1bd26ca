/*
 * Holds the fields of a DSAP command request, which has no authorization trailer, and renders them
 * as labeled text. Order values 2 to 6 fix the field sequence, and the entity value array takes
 * its length from _entityValueSize through its Size attribute. Both constructors set the DSAP
 * ordinal, a fresh nonce and the same defaults, so a caller sets the key handle, the nonce and the
 * entity value pair before use.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_DSAPReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Both constructors default this to 0x0002 rather than zero, and ToString renders it
        /// through Common.EntityTypeOutput.
        /// </summary>
        [Order(Order = 2)]
        private UInt16 _entityType;

        [Order(Order = 3)]
        private UInt32 _keyHandle;

        [Order(Order = 4)]
        private TPM_NONCE _nonceOddDSAP;

        [Order(Order = 5)]
        private UInt32 _entityValueSize;

        /// <summary>
        /// Only this array carries a [Sha1] tag in this class; the type, handle, nonce and size
        /// fields do not.
        /// </summary>
        [Size(VariableSize = "_entityValueSize")]
        [Sha1]
        [Order(Order = 6)]
        private byte[] _entityValue;

        public TPM_DSAPReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DSAP;
            _entityType = 0x0002;
            _keyHandle = 0x00;
            _nonceOddDSAP = new TPM_NONCE();
            _entityValueSize = 0x00;
            _entityValue = null;
        }

        public TPM_DSAPReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DSAP;
            _entityType = 0x0002;
            _keyHandle = 0x00;
            _nonceOddDSAP = new TPM_NONCE();
            _entityValueSize = 0x00;
            _entityValue = null;
        }

        public override String ToString()
        {
            return base.ToString()
                 + "EntityType: " + Common.EntityTypeOutput(_entityType) + Common.NEW_LINE
                 + "KeyHandle: " + Common.KeyHandleOutput(_keyHandle) + Common.NEW_LINE
                 + "NonceOddDSAP: " + _nonceOddDSAP.ToString() + Common.NEW_LINE
                 + "EntityValueSize: " + Common.ValueOutput(_entityValueSize) + Common.NEW_LINE
                 + "EntityValue: " + HexEncoding.ToString(_entityValue) + Common.NEW_LINE;
        }

        public UInt16 EntityType
        {
            get { return _entityType; }
            set { _entityType = value; }
        }

        public uint KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }

        public TPM_NONCE NonceOddDSAP
        {
            get { return _nonceOddDSAP; }
            set { _nonceOddDSAP = value; }
        }

        public uint EntityValueSize
        {
            get { return _entityValueSize; }
            set { _entityValueSize = value; }
        }

        /// <summary>
        /// Assigning EntityValue leaves EntityValueSize unchanged, so a 20-byte value needs
        /// EntityValueSize set to 20 as well.
        /// </summary>
        public byte[] EntityValue
        {
            get { return _entityValue; }
            set { _entityValue = value; }
        }
    }
}

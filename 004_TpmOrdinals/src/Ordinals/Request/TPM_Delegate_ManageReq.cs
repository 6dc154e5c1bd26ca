/*
 * Builds the request for the TPM_ORD_Delegate_Manage ordinal with one authorization trailer. It
 * adds a family ID, an operation code and a length-prefixed operation data buffer, with Order
 * numbers 2 to 5, each carrying the Sha1 mark.
 */
using System;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_Delegate_ManageReq : TPM_ORD_REQ_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private UInt32 _familyID;
        [Order(Order = 3)]
        [Sha1]
        private UInt32 _opCode;
        [Order(Order = 4)]
        [Sha1]
        private UInt32 _opDataSize;
        /// <summary>
        /// The Size attribute names _opDataSize as the byte count of _opData, and the OpData setter
        /// does not change it, so both are set together, for example OpDataSize 4 with a 4-byte
        /// OpData.
        /// </summary>
        [Size(VariableSize = "_opDataSize")]
        [Sha1]
        [Order(Order = 5)]
        private Byte[] _opData;

        public TPM_Delegate_ManageReq()
            : base()
        {
            // Only the ordinal is set here: the family ID, op code and size stay 0, and _opData
            // stays null until their properties are assigned.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_Manage;
        }

        public TPM_Delegate_ManageReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_Manage;
        }

        public override string ToString()
        {
            return base.ToString() + "FAMILY ID: " + Common.ValueOutput(_familyID) + Common.NEW_LINE + "OP CODE: " + Common.ValueOutput(_opCode)
                + Common.NEW_LINE + "OP DATA SIZE: " + Common.ValueOutput(_opDataSize) + Common.NEW_LINE + "OP DATA : " + HexEncoding.ToString(_opData)
                + Common.NEW_LINE + "TRAILER AUTH1:" + Common.NEW_LINE + _trailer1.ToString() + Common.NEW_LINE ;
        }

        public uint FamilyID
        {
            get { return _familyID; }
            set { _familyID = value; }
        }

        public uint OpCode
        {
            get { return _opCode; }
            set { _opCode = value; }
        }

        public uint OpDataSize
        {
            get { return _opDataSize; }
            set { _opDataSize = value; }
        }

        public Byte[] OpData
        {
            get { return _opData; }
            set { _opData = value; }
        }
    }
}

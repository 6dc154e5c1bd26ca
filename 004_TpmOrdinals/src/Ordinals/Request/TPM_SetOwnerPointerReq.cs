/*
 * Builds the SetOwnerPointer request without an authorization trailer, carrying a 16-bit entity
 * type and a 32-bit entity value at Order 2 and 3. Both constructors default the type to
 * TPM_ET_OWNER and the value to 0. A caller choosing another entity must set both properties.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SetOwnerPointerReq : TPM_ORD_REQ
    {
        [Sha1]
        [Order(Order = 2)]
        private UInt16 _entityType;
        [Sha1]
        [Order(Order = 3)]
        private uint _entityValue;

        public TPM_SetOwnerPointerReq() : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerPointer;
            // The enum value is narrowed to UInt16 because the field is only 16 bits wide.
            _entityType = (UInt16)DataType.TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
            _entityValue = 0;
        }

        public TPM_SetOwnerPointerReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerPointer;
            _entityType = (UInt16)DataType.TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_OWNER;
            _entityValue = 0;
        }

        public override string ToString()
        {
            // The entity value is printed through the key-handle formatter, not plain ValueOutput.
            return base.ToString() +
                "EntityType: " +
                Common.EntityTypeOutput(_entityType) + Common.NEW_LINE +
			    "EntityValue: " + Common.KeyHandleOutput(_entityValue) + 
                Common.NEW_LINE;
        }

        public uint EntityValue
        {
            get { return _entityValue; }
            set { _entityValue = value; }
        }


        public ushort EntityType
        {
            get { return _entityType; }
            set { _entityType = value; }
        }
    }
}

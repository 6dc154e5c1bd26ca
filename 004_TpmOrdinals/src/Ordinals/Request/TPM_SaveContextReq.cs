/*
 * Builds a SaveContext request: a handle, a resource type and a fixed-size label. Both
 * constructors fix the ordinal and default to handle 0, the key resource type and a zeroed label.
 * Fields are ranked by Order value, not by declaration order.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SaveContextReq : TPM_ORD_REQ
    {
        [Order(Order = 2)]
        private UInt32 _handle;

        /// <summary>
        /// Order 4 places the label after _resourceType, though it is declared first.
        /// </summary>
        [Sha1]
        [Order(Order = 4)]
        [Size(FixedSize=DataEnum.TPM_CONSTANT.LABEL_SIZE)]
        private Byte[] _label;

        /// <summary>
        /// Order 3 puts the resource type between the handle and the label.
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        private UInt32 _resourceType;
        #region Download
        public TPM_SaveContextReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveContext;
            _handle = 0;
            _resourceType = (uint)DataType.TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY;
            // The array is made at LABEL_SIZE to match the FixedSize attribute; a label set
            // through Label should keep that length.
            _label = new Byte[DataEnum.TPM_CONSTANT.LABEL_SIZE];    
        }
        public TPM_SaveContextReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveContext;
            _handle = 0;
            _resourceType = (uint)DataType.TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY;
            _label = new Byte[DataEnum.TPM_CONSTANT.LABEL_SIZE];

        }
        #endregion
        public override string ToString()
        {
            return base.ToString() +
                "Handle: " + Utils.Common.ValueOutput(_handle) + Utils.Common.NEW_LINE +
                "ResourceType: " + Utils.Common.ResourceTypeOutput(_resourceType) + Utils.Common.NEW_LINE +
                "Label: " + HexEncoding.ToString(_label) + Utils.Common.NEW_LINE;
        }

        public uint ResourceType
        {
            get
            {
                return _resourceType;
            }
            set
            {
                _resourceType = value;
            }
        }

        public Byte[] Label
        {
            get
            {
                return _label;
            }
            set
            {
                _label = value;
            }
        }

        public UInt32 Handle
        {
            get
            {
                return _handle;
            }
            set
            {
                _handle = value;
            }
        }
    }
}

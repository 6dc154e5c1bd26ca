namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// The TPM_NV_ReadValueAuthReq class is used by the TPM_Context class to send a TPM NVRead request
    /// to the TPM2 device, with one authentication session.
    /// </summary>
    /// <remarks>The TPM_NV_ReadValueAuthReq class contains the attributes and
    /// methods that are necessary to send a TPM NVReadValue_AUTH
    /// request to the TPM2 device (see Main Specification, part 3, section 36.3).</remarks>
    /// <example>This example is to show how to send a request to the TPM device and how the response is returned.
    /// <code>
    /// // Build the TPM_NV_ReadValueAuthReq request.
    /// TPM_NV_ReadValueAuthReq req = new TPM_NV_ReadValueAuthReq();
    /// // As this method needs an authorized session, set up the session in the auth1 and sharedSecret_1. Refer to
    /// example/utils/Util.cs setupAuthSession().
    /// req.Auth1 = auth1;
    /// // Set the parameters to the request object.
    /// req.NvIndex = nvIndex;
    /// req.Offset = offset;
    /// req.DataSize = dataSize;
    /// // The request authorization data needs to be calculated for this method.
    /// req.doHmac(Hashing.GetDigestID(req.Auth1.HashMode),
    ///     sharedSecret_1,
    ///     Constant.TPM_ORD_NV_ReadValueAuth,
    ///     null, null, null, null, null);
    /// // Send the request.
    /// byte[] outBlob;
    /// byte[] outBlobAuth;
    /// tpmconext.tpmCommandOut(req, out outBlob, out outBlobAuth);
    /// </code>
    /// The above example sets all the required parameters to the TPM_NV_ReadValueAuthReq request and sends the request blob to the TPM device.
    /// The response is returned using another methods and returns two byte arrays: outBlob and outBlobAuth.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_NV_ReadValueAuthReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// The index of the area to set.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private uint _nvIndex;
        /// <summary>
        /// The offset into the NV Area.
        /// </summary>
        [Sha1]
        [Order(Order = 3)]
        private uint _offset;
        /// <summary>
        /// The size of the data to update.
        /// </summary>
        [Order(Order = 4)]
        [Sha1]
        private uint _dataSize;

        /// <summary>
        /// This is the constructor that construct a TPM_NV_ReadValueAuthReq object with the default values.
        /// </summary>
        public TPM_NV_ReadValueAuthReq()
        {
            // All three values default to 0; callers set the index, offset and size before
            // sending.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValueAuth;
            _nvIndex = 0;
            _offset = 0;
            _dataSize = 0;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_NV_ReadValueAuthReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header</param>
        public TPM_NV_ReadValueAuthReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValueAuth;
            _nvIndex = 0;
            _offset = 0;
            _dataSize = 0;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the content of the instance in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_NV_ReadValueAuthReq instance regarding its heading and value</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ_AUTH1">TpmOrdinals.Ordinals.TPM_ORD_REQ_AUTH1 class</seealso>
        public override string ToString()
        {
            // The three values print in the same order as their Order attributes, 2 to 4, with the
            // authorization trailer last.
            return base.ToString() +
                "NV INDEX: " + TpmOrdinals.Utils.Common.ValueOutput(_nvIndex) + TpmOrdinals.Utils.Common.NEW_LINE +
                "OFFSET: " + TpmOrdinals.Utils.Common.ValueOutput(_offset) + TpmOrdinals.Utils.Common.NEW_LINE +
                "DATA SIZE: " + TpmOrdinals.Utils.Common.ValueOutput(_dataSize) + TpmOrdinals.Utils.Common.NEW_LINE +
                "TRAILER AUTH1:" + _trailer1.ToString() + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// The index of the area to set.
        /// </summary>
        public uint NvIndex
        {
            get
            {
                return _nvIndex;
            }
            set
            {
                _nvIndex = value;
            }
        }

        /// <summary>
        /// The offset into the NV Area
        /// </summary>
        public uint Offset
        {
            get
            {
                return _offset;
            }
            set
            {
                // The offset is a byte position inside the NV area. Offset plus DataSize is
                // expected to fall within the area; no check is made here.
                _offset = value;
            }
        }

        /// <summary>
        /// The size of the data to update
        /// </summary>
        public uint DataSize
        {
            get
            {
                return _dataSize;
            }
            set
            {
                _dataSize = value;
            }
        }
    }
    /// <summary>
    /// The TPM_GetCapabilityReq class is used by the TPM_Context class to send a TPM GetCapability request
    /// to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_GetCapabilityReq class contains the attributes and
    /// methods that are necessary to send a TPM GetCapability
    /// request to the TPM2 device (see Main Specification, part 3, section 5.1).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <pre><code>
    /// // Build a TPM_GetCapabilityReq request.
    /// TPM_GetCapabilityReq req = new TPM_GetCapabilityReq();
    /// // Assign the parameter to the request object.
    /// req.CapArea = Constant.TPM_CAP_PROPERTY;
    /// req.SubCap = new byte[] { 0x00, 0x00, 0x03, 0x00 };
    /// req.SubCapSize = (uint) req.SubCap.Length;
    /// // Send the request.
    /// byte[] outBlob;
    /// tpmcontext.tpmCommandOut(req, out outBlob);
    /// </code></pre>
    /// The above example sets all the required parameters to the TPM_GetCapabilityReq request and sends the request blob to the TPM device.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_GetCapabilityReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Capability area.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _capArea;
        /// <summary>
        /// Size of subCap parameter.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private uint _subCapSize;
        /// <summary>
        /// Further definition of information (needed to parse properly the capability area.)
        /// </summary>
        [Order(Order = 4)]
        [Size(VariableSize = "_subCapSize")]
        [Sha1]
        private byte[] _subCap;
        /// <summary>
        /// This is the constructor that construct a TPM_GetCapabilityReq object with the default values.
        /// </summary>
        public TPM_GetCapabilityReq()
        {
            // With no arguments, the request asks for the version capability, which needs no
            // sub-capability.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapability;
            _capArea = (uint)DataType.TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_VERSION;
            // A size of 0 with a null subCap is the consistent empty pair for a capability with no
            // sub-capability.
            _subCapSize = 0;
            _subCap = null;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_GetCapabilityReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header</param>
        public TPM_GetCapabilityReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetCapability;
            _capArea = (uint)DataType.TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_VERSION;
            _subCapSize = 0;
            _subCap = null;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the instance of the TPM_GetCapabilityReq class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_GetCapabilityReq instance in theTPM defined format</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            // A request of exactly 10 bytes is header only, so the capability fields are not
            // printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString() +
            "CapArea: " + TpmOrdinals.Utils.Common.GetCapabilityAreaOutput(_capArea) + TpmOrdinals.Utils.Common.NEW_LINE +
            "SubCapSize: " + TpmOrdinals.Utils.Common.ValueOutput(_subCapSize) + TpmOrdinals.Utils.Common.NEW_LINE +
            "subCap: " + TpmOrdinals.Utils.HexEncoding.ToString(_subCap) + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// Capability area.
        /// </summary>
        public uint CapArea
        {
            get
            {
                return _capArea;
            }
            set
            {
                _capArea = value;
            }
        }
        /// <summary>
        /// Size of subCap parameter.
        /// </summary>
        public uint SubCapSize
        {
            get
            {
                return _subCapSize;
            }
            set
            {
                // This must equal SubCap.Length, because _subCap takes its length from
                // _subCapSize, as the example does with (uint)req.SubCap.Length.
                _subCapSize = value;
            }
        }
        /// <summary>
        /// Further definition of information (needed to parse properly the capability area.)
        /// </summary>
        public byte[] SubCap
        {
            get
            {
                return _subCap;
            }
            set
            {
                // Set SubCapSize to the new length as well; assigning here does not update it.
                _subCap = value;
            }
        }
    }
    /// <summary>
    /// The TPM_FlushSpecificReq class is used by the TPM_Context class to send a TPM FlushSpecific request
    /// to the TPM2 device.
    /// </summary>
    /// <remarks>The TPM_FlushSpecificReq class contains the attributes and
    /// methods that are necessary to send a TPM FlushSpecific
    /// request to the TPM2 device (see Main Specification, part 3, section 28.1).</remarks>
    /// <example>This example is to show how to build and send a request to TPM2 device.
    /// <pre><code>
    /// // Build a TPM_FlushSpecificReq request.
    /// TPM_FlushSpecificReq req = new TPM_FlushSpecificReq();
    /// // Assign the parameter to the request object.
    /// req.Handle = key.KeyHandle;
    /// req.ResourceType = Constant.TPM_RT_KEY;
    /// // Send the request.
    /// byte[] outblob;
    /// tpmcontext.tpmCommandOut(req, out outblob);
    /// </code></pre>
    /// The above example sets all the required parameters to the TPM_FlushSpecificReq request and sends the request blob to the TPM device.
    /// </example>
    /// <seealso cref="TpmCtx">TpmCtx</seealso>
    public class TPM_FlushSpecificReq : TPM_ORD_REQ
    {
        /// <summary>
        /// The handle to flush.
        /// </summary>
        [Order(Order = 2)]
        private uint _handle;
        /// <summary>
        /// The resource type.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private uint _resourceType;
        /// <summary>
        /// This is the constructor that construct a TPM_FlushSpecificReq object with the default values.
        /// </summary>
        public TPM_FlushSpecificReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FlushSpecific;
            // Handle 0 is only a placeholder; callers set Handle to the resource to flush.
            _handle = 0;
            // The resource type defaults to a key, so flushing a different kind of handle needs
            // ResourceType set to match it.
            _resourceType = (uint)DataType.TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_FlushSpecificReq object with the specified header.
        /// </summary>
        /// <param name="header">The specified header</param>
        public TPM_FlushSpecificReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FlushSpecific;
            _handle = 0;
            _resourceType = (uint)DataType.TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the instance of the TPM_FlushSpecificReq class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_FlushSpecificReq instance in theTPM defined format</returns>
        /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ORD_REQ">TpmOrdinals.Ordinals.TPM_ORD_REQ</seealso>
        public override string ToString()
        {
            return base.ToString() +
            "Handle: " + TpmOrdinals.Utils.Common.ValueOutput(_handle) + TpmOrdinals.Utils.Common.NEW_LINE +
            "ResourceType: " + TpmOrdinals.Utils.Common.ResourceTypeOutput(_resourceType) + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// The handle to flush.
        /// </summary>
        public uint Handle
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
        /// <summary>
        /// The resource type.
        /// </summary>
        public uint ResourceType
        {
            get
            {
                return _resourceType;
            }
            set
            {
                // The type must match the kind of handle in Handle for the device to find the
                // resource.
                _resourceType = value;
            }
        }
    }
}

using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;


namespace TpmOrdinals.Ordinals.Response
{
    // Summary:  This ordinal performs the digital signature operation. The signed data is a hash of the PCR values
    // specified by the "pcrInfo" parameter, externalData and versioninfo.
    // This ordinal differs from TPM_Quote in that it always returns the version when doing the digital signature.
    // This ordinal becomes the new way of getting version information as TPM_GetCapabilitySignOrdinal is deprecated.
    public class TPM_Quote2Resp : TPM_ORD_RESP_AUTH1
    {
        #region Private variables

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 2)]
        //pcrData:ReadOnly Structure holding selected PCR values
        private TPM_PCR_INFO_SHORT _pcrData;

        //versionInfoSize - ReadOnly Size of structure containing TPM version information could be zero
        [Order(Order = 3)]
        //Sha1 - traits reference
        [Sha1]
        private UInt32 _versionInfoSize;

        //Sha1 - traits reference
        [Sha1]
        [Order(Order = 4)]

        //versionInfo - Structure containing TPM version information
        [Size(VariableSize = "_versionInfoSize")]
        private byte[] _versionInfo;

        //sigSize - ReadOnly Size of signature
        [Order(Order = 5)]
        //Sha1 - traits reference
        [Sha1]
        private UInt32 _sigSize;

        //Sig - ReadOnly Signed data
        [Size(VariableSize = "_sigSize")]
        [Order(Order = 6)]
        //Sha1 - traits reference
        [Sha1]
        private byte[] _sig;

        #endregion

        #region Constructors

        /// <summary>
        /// _sig is left null until a response is parsed; HexEncoding.ToString receives that null if
        /// a full-size response is printed before Sig is set.
        /// </summary>
        public TPM_Quote2Resp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote2;
            _pcrData = new TPM_PCR_INFO_SHORT();
            // The size fields start at zero to match the empty arrays, since the packer reads
            // variable arrays by these sizes.
            _versionInfoSize = 0;
            _versionInfo = new byte[0];
            _sigSize = 0;
        }

        public TPM_Quote2Resp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote2;
            _pcrData = new TPM_PCR_INFO_SHORT();
            _versionInfoSize = 0;
            _versionInfo = new byte[0];
            _sigSize = 0;
        }
        #endregion

        #region Methods

        //Method returns a string representation of the TPM_Quote2Resp structure.
        public override string ToString()
        {
            // Header-only responses of 10 bytes skip the body fields and trailer.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                // The version info is parsed again from bytes on each print through the
                // VersionInfo getter.
                return base.ToString()
                       + "PcrData: "
                       + _pcrData.ToString()
                       + Common.NEW_LINE
                       + "VersionInfoSize: "
                       + Common.ValueOutput(_versionInfoSize)
                       + Common.NEW_LINE
                       + "VersionInfo: "
                       + VersionInfo
                       + Common.NEW_LINE
                       + "SigSize: "
                       + Common.ValueOutput(_sigSize)
                       + Common.NEW_LINE
                       + "Sig: "
                       + HexEncoding.ToString(_sig)
                       + Common.NEW_LINE
                       + "Trailer1: "
                       + _trailer1.ToString();
            }
        }

        #endregion

        #region Properties

        public TPM_PCR_INFO_SHORT PcrData
        {
            get { return _pcrData; }
            set { _pcrData = value; }
        }

        /*This is the size of the TPM_CAP_VERSION_INFO structure stored in the versionInfo array. 
        If the input data in keyauth is set to zero, this output parameter is also zero.*/
        public UInt32 VersionInfoSize
        {
            get { return _versionInfoSize; }
            set { _versionInfoSize = value; }
        }

        /*This is the TPM Version Information.
         * If VersionInfoSize is 0x000000000, this field is ignored. */
        public TPM_CAP_VERSION_INFO VersionInfo
        {
            // This builds a new object on each read, so changes to the returned instance do not
            // reach _versionInfo; assign it back through the setter to keep them.
            get
            {
                if (_versionInfo == null || _versionInfo.Length == 0) return null;
                TPM_CAP_VERSION_INFO info = new TPM_CAP_VERSION_INFO();
                Pack.ToObject(_versionInfo, info);
                return info;
            }
            // The setter replaces the bytes but does not update _versionInfoSize, so the caller
            // must set VersionInfoSize to the packed length too.
            set { _versionInfo = value != null ? Pack.ToBuffer(value) : new byte[0]; }

        }

        /*SigSize output parameter size of signature*/
        public UInt32 SigSize
        {
            get { return _sigSize; }
            set { _sigSize = value; }
        }

        /*This is a signature of the area marked by brackets in the input command.*/
        public Byte[] Sig
        {
            get { return _sig; }
            set { _sig = value; }
        }
        #endregion
    }
}

/*
 * Holds the body of a ConvertMigrationBlob response, an output size and the matching byte array,
 * on a base that carries one authorization trailer. The array takes its length from _outDataSize
 * through its Size attribute. Both constructors leave the size at zero and the array null.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ConvertMigrationBlobResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private UInt32 _outDataSize;
        [Size(VariableSize = "_outDataSize")]
        [Order(Order = 3)]
        [Sha1]
        private byte[] _outData;

        public TPM_ConvertMigrationBlobResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ConvertMigrationBlob;
            _outDataSize = 0x00;
            _outData = null;
        }

        public TPM_ConvertMigrationBlobResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ConvertMigrationBlob;
            _outDataSize = 0x00;
            _outData = null;
        }

        public override String ToString() 
        {
            // A response whose Size equals the header size has no body, so only the header text is
            // returned and the null array and the trailer are not printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString()
                + "OutDataSize: " + Common.ValueOutput(_outDataSize) + Common.NEW_LINE
                + "OutData: " + HexEncoding.ToString(_outData) + Common.NEW_LINE
                + "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }

        public UInt32 OutDataSize
        {
            get { return _outDataSize; }
            set { _outDataSize = value; }
        }

        public byte[] OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
    }
}

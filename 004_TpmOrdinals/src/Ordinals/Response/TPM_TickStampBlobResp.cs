/*
 * Holds the TickStampBlob response: one authorization trailer plus the current ticks, a 32-bit
 * signature size and the signature bytes at Order 2 to 4. Both constructors start with empty
 * ticks, size 0 and a zero-length array, so size and array agree from the start.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_TickStampBlobResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private TPM_CURRENT_TICKS _currentTicks;
        [Sha1]
        [Order(Order = 3)]
        private UInt32 _sigSize;
        [Sha1]
        [Order(Order = 4)]
        [Size(VariableSize = "_sigSize")]
        private byte[] _sig;

        public TPM_TickStampBlobResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TickStampBlob;
            _currentTicks = new TPM_CURRENT_TICKS();
            _sigSize = 0;
            _sig = new byte[0];
        }

        public TPM_TickStampBlobResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TickStampBlob;
            _currentTicks = new TPM_CURRENT_TICKS();
            _sigSize = 0;
            _sig = new byte[0];
        }

        public override string ToString()
        {
            // A header-only response prints just the header, without ticks or signature.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();

            return base.ToString() +  
                    " CurrentTicks: " + _currentTicks.ToString() + Common.NEW_LINE +
                    " SigSize: " + Common.ValueOutput(_sigSize) +
                    " Sig: " + HexEncoding.ToString(_sig) + Common.NEW_LINE;
		}

        public TPM_CURRENT_TICKS CurrentTicks
        {
            get { return _currentTicks; }
            set { _currentTicks = value; }
        }

        /// <summary>
        /// SigSize and Sig have separate setters. A caller replacing the signature must update both
        /// to keep them matching; for example, a 256-byte signature goes with SigSize 256.
        /// </summary>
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
    }
}

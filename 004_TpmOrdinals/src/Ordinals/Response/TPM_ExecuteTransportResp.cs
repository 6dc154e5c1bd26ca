/*
 * Holds the body of an ExecuteTransport response, on a base that carries one authorization
 * trailer. The body is a 64-bit tick count, a locality, and a wrapped response whose byte length
 * is read from _wrappedRspSize through its Size attribute. Every body field is tagged [Sha1], and
 * Order values 2 to 5 give their sequence.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ExecuteTransportResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// A ulong, eight bytes wide, unlike the uint fields after it.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private ulong _currentTicks;

        [Order(Order = 3)]
        [Sha1]
        private uint _locality;

        [Order(Order = 4)]
        [Sha1]
        private uint _wrappedRspSize;

        /// <summary>
        /// Neither constructor assigns this array, so it stays null until set; a WrappedRspSize of
        /// 16 goes with a 16-byte array.
        /// </summary>
        [Size(VariableSize = "_wrappedRspSize")]
        [Order(Order = 5)]
        [Sha1]
        private byte[] _wrappedRsp;

        public TPM_ExecuteTransportResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ExecuteTransport;
            _currentTicks = 0x00;
            _locality = 0x00;
            _wrappedRspSize = 0x00;
        }

        public TPM_ExecuteTransportResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ExecuteTransport;
            _currentTicks = 0x00;
            _locality = 0x00;
            _wrappedRspSize = 0x00;
        }

        public override String ToString()
        {
            // A header-only response has no body to show, so only the base text is returned.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                     + "CurrentTicks: " + Common.ValueOutput(_currentTicks) + Common.NEW_LINE
                     + "Locality: " + Common.ValueOutput(_locality) + Common.NEW_LINE
                     + "WrappedRspSize: " + Common.ValueOutput(_wrappedRspSize) + Common.NEW_LINE
                     + "WrappedRsp: " + HexEncoding.ToString(_wrappedRsp) + Common.NEW_LINE
                     + "Trailer1: " + _trailer1.ToString();

            }
        }

        public ulong CurrentTicks
        {
            get { return _currentTicks; }
            set { _currentTicks = value; }
        }

        public uint Locality
        {
            get { return _locality; }
            set { _locality = value; }
        }

        public uint WrappedRspSize
        {
            get { return _wrappedRspSize; }
            set { _wrappedRspSize = value; }
        }

        public byte[] WrappedRsp
        {
            get { return _wrappedRsp; }
            set { _wrappedRsp = value; }
        }
    }
}

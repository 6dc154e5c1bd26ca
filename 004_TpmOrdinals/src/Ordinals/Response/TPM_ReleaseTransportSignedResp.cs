/*
 * Holds the body of a ReleaseTransportSigned response, on a base that carries two authorization
 * trailers. The body is a locality, a current-ticks structure, and a signature with its length.
 * All four body fields are tagged [Sha1], and Order values 2 to 5 set their sequence. The
 * signature length is read from _signSize through the Size attribute, and both constructors leave
 * the signature array null.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ReleaseTransportSignedResp : TPM_ORD_RESP_AUTH2
    {
        /// <summary>
        /// Stored as a 32-bit value but cast to byte for display, so only the low eight bits are
        /// shown: 0x00000104 is passed on as 0x04.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private UInt32 _locality;

        [Order(Order = 3)]
        [Sha1]
        private TPM_CURRENT_TICKS _currentTicks;

        [Sha1]
        [Order(Order = 4)]
        private UInt32 _signSize;

        [Order(Order = 5)]
        [Size(VariableSize = "_signSize")]
        [Sha1]
        private byte[] _signature;
        
        /// <summary>
        /// A fresh TPM_CURRENT_TICKS is created here because ToString calls
        /// _currentTicks.ToString() directly.
        /// </summary>
        public TPM_ReleaseTransportSignedResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseTransportSigned;
            _locality = 0x00;
            _currentTicks = new TPM_CURRENT_TICKS();
            _signSize = 0x00;
        }

        public TPM_ReleaseTransportSignedResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseTransportSigned;
            _locality = 0x00;
            _currentTicks = new TPM_CURRENT_TICKS();
            _signSize = 0x00;
        }

        public override String ToString()
        {
            // A response with only a header has no body, so both trailers and all the body fields
            // are left out of the text.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                     + "Locality: " + Common.LocalitySelectionOutput((byte)_locality) + Common.NEW_LINE
                     + "CurrentTicks: " + _currentTicks.ToString() + Common.NEW_LINE
                     + "SignSize: " + Common.ValueOutput(_signSize) + Common.NEW_LINE
                     + "Signature: " + HexEncoding.ToString(_signature) + Common.NEW_LINE
                     + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE
                     + "Trailer2: " + _trailer2.ToString() + Common.NEW_LINE;
            }
        }

        public UInt32 Locality
        {
            get { return _locality; }
            set { _locality = value; }
        }

        public TPM_CURRENT_TICKS CurrentTicks
        {
            get { return _currentTicks; }
            set { _currentTicks = value; }
        }

        public UInt32 SignSize
        {
            get { return _signSize; }
            set { _signSize = value; }
        }

        public byte[] Signature
        {
            get { return _signature; }
            set { _signature = value; }
        }
    }
}

/*
 * Holds the body of a Quote response, a PCR composite followed by a signature and its length, on a
 * base that carries one authorization trailer. All three body fields are tagged [Sha1], and Order
 * values 2 to 4 fix their sequence. The signature array takes its length from _sigSize through its
 * Size attribute.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_QuoteResp : TPM_ORD_RESP_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        private TPM_PCR_COMPOSITE _pcrData;
        
        [Sha1]
        [Order(Order = 3)]
        private UInt32 _sigSize;

        [Size(VariableSize = "_sigSize")]
        [Order(Order = 4)]
        [Sha1]
        private byte[] _sig;

        /// <summary>
        /// Starts with an empty composite and a zero size; _sig is not assigned, so it stays null.
        /// </summary>
        public TPM_QuoteResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote;

            _pcrData = new TPM_PCR_COMPOSITE();
            _sigSize = 0x00;
        }

        public TPM_QuoteResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote;

            _pcrData = new TPM_PCR_COMPOSITE();
            _sigSize = 0x00;
        }

        public override String ToString()
        {
            // A header-only response returns just the base text, skipping the composite, the
            // signature and the trailer.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                     + "PcrData: " + _pcrData.ToString()
                     + "SigSize: " + Common.ValueOutput(_sigSize)
                     + "Sig: " + HexEncoding.ToString(_sig)
                     + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
            }
        }

        public TPM_PCR_COMPOSITE PcrData
        {
            get { return _pcrData; }
            set { _pcrData = value; }
        }

        public UInt32 SigSize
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

using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_VEN_SetContextCountResp : TPM_ORD_RESP
    {
        public TPM_VEN_SetContextCountResp()
            : base()
        {
            // The ordinal is a literal here, not a TddlTpm constant, so both constructors must
            // keep the same value.
            _ordinal = 0x20000009;

        }

        public TPM_VEN_SetContextCountResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = 0x20000009;

        }

        public override string ToString()
        {
            return base.ToString();
        }
    }
}

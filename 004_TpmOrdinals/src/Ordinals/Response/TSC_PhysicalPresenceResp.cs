/*
 * Response for the physical-presence ordinal; it holds only the base header.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TSC_PhysicalPresenceResp : TPM_ORD_RESP
    {
        public TSC_PhysicalPresenceResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_PhysicalPresence;

        }

        public TSC_PhysicalPresenceResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_PhysicalPresence;

        }
    }
}

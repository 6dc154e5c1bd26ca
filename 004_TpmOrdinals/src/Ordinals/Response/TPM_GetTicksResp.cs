/*
 * Holds the GetTicks response, which has no authorization trailer and a single TPM_CURRENT_TICKS
 * at Order 2. Both constructors create that field empty, so it is not null before being filled.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_GetTicksResp : TPM_ORD_RESP
    {
        [Sha1]
        [Order(Order = 2)]
        private TPM_CURRENT_TICKS _currentTime;

        public TPM_GetTicksResp()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTicks;
            _currentTime = new TPM_CURRENT_TICKS();
        }

        public TPM_GetTicksResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTicks;
            _currentTime = new TPM_CURRENT_TICKS();
        }

        public override string ToString()
        {
            // A header-only response prints just the header and leaves out the tick values it
            // never received.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();

            return base.ToString() +
                    "CurrentTime: " + _currentTime.ToString() + Common.NEW_LINE;
        }

        public TPM_CURRENT_TICKS CurrentTime
        {
            get { return _currentTime; }
            set { _currentTime = value; }
        }
    }
}

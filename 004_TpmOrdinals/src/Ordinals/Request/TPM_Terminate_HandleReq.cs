/*
 * Holds the one session handle of a Terminate_Handle command request, which has no authorization
 * trailer, and appends it to the base text.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_Terminate_HandleReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Placed at Order 2 with no [Sha1] tag, and zero in both constructors until the caller
        /// assigns Sessionhandle.
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _sessionhandle;

        public TPM_Terminate_HandleReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Terminate_Handle;
            _sessionhandle = 0x00;
        }

        public TPM_Terminate_HandleReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Terminate_Handle;
            _sessionhandle = 0x00;
        }

        public override String ToString()
        {
            return base.ToString()
                + " Sessionhandle: " + Common.ValueOutput(_sessionhandle) + Common.NEW_LINE
                ;
        }

        public UInt32 Sessionhandle
        {
            get { return _sessionhandle; }
            set { _sessionhandle = value; }
        }
    }
}

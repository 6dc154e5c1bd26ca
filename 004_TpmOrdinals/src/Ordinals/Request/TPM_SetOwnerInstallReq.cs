/*
 * Builds the SetOwnerInstall request, which has no authorization trailer. It carries a single
 * state byte at Order 2, set to 0 by both constructors.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SetOwnerInstallReq : TPM_ORD_REQ
    {
        [Order(Order=2)]
        [Sha1]
        private byte _state;

        public TPM_SetOwnerInstallReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerInstall;
            _state = 0;
        }

        public TPM_SetOwnerInstallReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerInstall;
            _state = 0;
        }

        public override string ToString()
        {
            return base.ToString() + 
                "state " + Common.ValueOutput(_state) + Common.NEW_LINE;
        }
		
		/// <summary>
		/// Any byte value is stored as given; nothing limits it to 0 or 1.
		/// </summary>
		public byte State
        {
            get { return _state; }
            set { _state = value; }
        }
    }
}

/*
 * Builds a SaveKeyContext request with only a key handle after the header. Both constructors fix
 * the ordinal and start the handle at 0.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SaveKeyContextReq : TPM_ORD_REQ
    {
        [Order(Order = 2)]
        private UInt32 _keyHandle;

        #region Download
        public TPM_SaveKeyContextReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveKeyContext;
            // Handle 0 is only a starting value; set KeyHandle before sending.
            _keyHandle = 0;

        }
        public TPM_SaveKeyContextReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveKeyContext;
            _keyHandle = 0;

        }
        #endregion
        public override string ToString()
        {
            return base.ToString() +
                "KEY HANDLE: " + Utils.Common.ValueOutput(_keyHandle) + Utils.Common.NEW_LINE;
        }

        public UInt32 KeyHandle
        {
            get
            {
                return _keyHandle;
            }
            set
            {
                _keyHandle = value;
            }
        }
    }
}

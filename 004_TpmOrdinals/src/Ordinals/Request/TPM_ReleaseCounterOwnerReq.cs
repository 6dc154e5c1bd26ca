/*
 * Models the single-session ReleaseCounterOwner request, which carries only the ID of the counter
 * to release after the base fields. Both constructors set the ordinal and start CountID at 0, so a
 * caller targeting another counter sets CountID.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 80
    /// </summary>
    public class TPM_ReleaseCounterOwnerReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order = 2.0)]
        [Sha1]
        private uint _countID;

        #region Constructors
        public TPM_ReleaseCounterOwnerReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounterOwner;
            _countID = 0;
        }
        public TPM_ReleaseCounterOwnerReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounterOwner;
            _countID = 0;
        }
        #endregion

        public override string ToString()
        {
            // Starts a new line after the base text, then prints the counter ID and the first
            // trailer, which must be non-null.
            return base.ToString() + Common.NEW_LINE +
                   "Counter ID: " + Common.ValueOutput(_countID) + Common.NEW_LINE +
                   " Trailer: " + _trailer1.ToString();
        }

        #region Public Properties
        public uint CountID
        {
            get { return _countID; }
            set { _countID = value; }
        }
        #endregion
    }
}

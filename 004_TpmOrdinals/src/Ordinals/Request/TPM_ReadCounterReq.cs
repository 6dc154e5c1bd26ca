/*
 * Request message that carries one counter identifier on top of the base request. The object is
 * built either with a default header or from a given header, and it can be printed.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.Ordinals;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ReadCounterReq : TPM_ORD_REQ
    {
        /// <summary>
        /// The field carries Order 2 and the Sha1 marker, in the same way as the parameter fields
        /// of the other request classes.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private uint _countID;

        #region Initialization
        /// <summary>
        /// Constructor
        /// </summary>
        public TPM_ReadCounterReq()
        {
            // The decimal string "222" is parsed to the ordinal 222, and both constructors set the
            // same value.
            _ordinal = uint.Parse("222");
            _countID = 0x00000000;
        }
        /// <summary>
        /// Constructor
        /// </summary>
        public TPM_ReadCounterReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = uint.Parse("222");
            _countID = 0x00000000;
        }
        #endregion

        #region Override
        public override string ToString()
        {
            // Unlike the sibling requests, this inserts an extra line break between the base text
            // and the counter line.
            return base.ToString() + Common.NEW_LINE +
                   "Counter ID: " + Common.ValueOutput(_countID) + Common.NEW_LINE;
        }
        #endregion

        #region Set/Get
        /// <summary>
        /// Count ID of request
        /// </summary>
        public uint CountID
        {
            set { _countID = value; }
            get { return _countID; }
        }
        #endregion
    }
}

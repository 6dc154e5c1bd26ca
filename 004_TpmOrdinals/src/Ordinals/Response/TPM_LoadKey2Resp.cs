/*
 * Authorized response that carries one key handle before the trailer. The ordinal is parsed from
 * the literal "65" in both constructors, and the handle starts at zero. Header-only responses
 * print only the base text.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_LoadKey2Resp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// Unlike the parameter fields of the other classes, this Order 2 field carries no Sha1
        /// marker.
        /// </summary>
        [Order(Order = 2)]
        private uint _inKeyHandle;

        #region Initialization
        public TPM_LoadKey2Resp()
        {
            _ordinal = uint.Parse("65");
            _inKeyHandle = 0x00000000;
        }
        /// <summary>
        /// Initialize defaults and Ordinal (_ordinal) for the class.
        /// </summary>
        public TPM_LoadKey2Resp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = uint.Parse("65");
            _inKeyHandle = 0x00000000;
        }
        #endregion

        #region Override
        public override string ToString()
        {
            // With only a header present, the handle and trailer are left out.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();
            return base.ToString() +
                   "IN KEY HANDLE:" + Common.ValueOutput(_inKeyHandle) + Common.NEW_LINE +
                   "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
        }
        #endregion

        #region Set/Get
        /// <summary>
        /// InKeyHandle
        /// </summary>
        public uint InKeyHandle
        {
            set { _inKeyHandle = value; }
            get { return _inKeyHandle; }
        }
        #endregion
    }
}

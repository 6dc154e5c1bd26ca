/*
 * Response layout for the auth-change command. It extends the two-trailer response base with a
 * length-prefixed output blob. Both constructors fix the ordinal and start with size 0 and null
 * data. ToString prints only the header part when the response is no longer than a header.
 */
namespace TpmOrdinals.Ordinals.Response
{
    using DataType;
    using TpmOrdinals.Utils;

    public class TPM_ChangeAuthResp : TPM_ORD_RESP_AUTH2
    {
        [Order(Order = 2)]
        [Sha1]
        private uint _outDataSize;
        /// <summary>
        /// The Size attribute ties this array's length to _outDataSize. The two setters do not
        /// update each other.
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        [Size(VariableSize = "_outDataSize")]
        private byte[] _outData;

        public TPM_ChangeAuthResp()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuth;
            this._outDataSize = 0;
            this._outData = null;
        }

        public TPM_ChangeAuthResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuth;
            this._outDataSize = 0;
            this._outData = null;
        }

        public override string ToString()
        {
            // A response whose size equals the header size carries no body. In that case the empty
            // data and trailers are not printed.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return  base.ToString() + "OutDataSize: " + Common.ValueOutput(this._outDataSize) + Common.NEW_LINE +
                "OutData: " + HexEncoding.ToString(this._outData) + Common.NEW_LINE +
                "TrailerAuth1: " + _trailer1.ToString() + Common.NEW_LINE +
                "TrailerAuth2: " + _trailer2.ToString() + Common.NEW_LINE;
        }

        #region getter_setter

        public uint OutDataSize
        {
            get { return this._outDataSize; }
            set { this._outDataSize = value; }
        }

        public byte[] OutData
        {
            get { return this._outData; }
            set { this._outData = value; }
        }

        #endregion
    }
}

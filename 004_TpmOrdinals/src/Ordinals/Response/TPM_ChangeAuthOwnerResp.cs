namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// The TPM_ChangeAuthOwnerResp class parses the response formatted from the TPM Change Auth Owner command.
    /// </summary>
    /// <seealso cref="TpmOrdinals.Ordinals.Request.TPM_ChangeAuthOwnerReq">TpmOrdinals.Ordinals.TPM_ChangeAuthOwnerReq class</seealso>
    public class TPM_ChangeAuthOwnerResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// This is the constructor that construct a TPM_ChangeAuthOwnerResp object with the default values.
        /// </summary>
        public TPM_ChangeAuthOwnerResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthOwner;
        }
        /// <summary>
        /// This is the constructor that construct a TPM_ChangeAuthOwnerResp object with the specified header.
        /// </summary>
        /// <param name="header">Parsed header of the response</param>
        public TPM_ChangeAuthOwnerResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthOwner;
        }
        /// <summary>
        /// This is to re-write the ToString method to get the data of the instance of the TPM_ChangeAuthOwnerResp class in the string format.
        /// </summary>
        /// <returns>The string data of the TPM_ChangeAuthOwnerResp object regarding its heading and value</returns>
        public override string ToString()
        {
            // A 10-byte response holds only the header (2-byte tag, 4-byte size, 4-byte return
            // code), so there is no trailer to print.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            // The trailer is printed only when the response is longer than a bare header.
            return base.ToString() + "TrailerAuth1:" + _trailer1.ToString() + TpmOrdinals.Utils.Common.NEW_LINE;
        }
    }
}

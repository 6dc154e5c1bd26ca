/*
 * Holds the AuthorizeMigrationKey response: the single authorization trailer from the base plus a
 * TPM_MIGRATIONKEYAUTH at Order 2, which both constructors create empty.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_AuthorizeMigrationKeyResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1]
        [Order(Order = 2)]
        private TPM_MIGRATIONKEYAUTH _outData;

        public TPM_AuthorizeMigrationKeyResp()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_AuthorizeMigrationKey;
            _outData = new TPM_MIGRATIONKEYAUTH();
        }

        public TPM_AuthorizeMigrationKeyResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_AuthorizeMigrationKey;
            _outData = new TPM_MIGRATIONKEYAUTH();
        }

        public override string ToString() 
        {
            // A response whose size equals the header size carries no body. Only the header is
            // printed, and the unfilled OutData and trailer are skipped.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();

            return base.ToString() +
                    "OutData: " + _outData.ToString() +  Common.NEW_LINE +
                    "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }
		
		public TPM_MIGRATIONKEYAUTH OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
    }
}

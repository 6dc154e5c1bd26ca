using TpmOrdinals.DataStructure;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// Key storage commands.
    /// </summary>
    public class TpmStorage
    {
        private TpmStorage()
        {
        }

        public static TpmStorage GetInstance()
        {
            return Singleton<TpmStorage>.GetInstance(delegate()
            {
                return new TpmStorage();
            });
        }

        /// <summary>
        /// TPM_CreateWrapKey under parentHandle, authorised by an OSAP session on the parent. The new
        /// key's auth values go to the TPM encrypted with the session (ADIP): the usage auth with
        /// the even nonce, the migration auth with the odd one.
        /// </summary>
        public uint CreateWrapKey(uint parentHandle, TPM_AUTHDATA dataUsageAuth, TPM_AUTHDATA dataMigrationAuth,
            TPM_KEY12 keyInfo, AuthSession osapSession)
        {
            TPM_CreateWrapKeyReq req = new TPM_CreateWrapKeyReq();
            req.ParentHandle = parentHandle;
            req.DataUsageAuth = osapSession.EncryptAuth(dataUsageAuth, osapSession.NonceEven);
            req.DataMigrationAuth = osapSession.EncryptAuth(dataMigrationAuth, osapSession.NonceOdd);
            req.KeyInfo = keyInfo;
            return osapSession.Send(req, new TPM_CreateWrapKeyResp());
        }
    }
}

using System;
using System.Linq;
using System.Security.Cryptography;
using TpmOrdinals.DataType;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// Authorisation sessions (OIAP, OSAP), each for one command (see AuthSession). Opening one
    /// throws when the TPM refuses it.
    /// </summary>
    public class TpmSession
    {
        private TpmSession()
        {
        }

        public static TpmSession GetInstance()
        {
            return Singleton<TpmSession>.GetInstance(delegate()
            {
                return new TpmSession();
            });
        }

        /// <summary>
        /// An OIAP session keyed with the auth data of the entity the command uses.
        /// </summary>
        public AuthSession CreateOIAP(byte[] auth)
        {
            TPM_OIAPResp resp = new TPM_OIAPResp();
            TpmGeneral.Check("TPM_OIAP", TpmGeneral.SendTpmOrdinal(new TPM_OIAPReq(), resp));
            return new AuthSession(resp.AuthHandle, resp.NonceEven, auth);
        }

        /// <summary>
        /// An OSAP session on the SRK, keyed with the shared secret HMAC-SHA1(srkAuth,
        /// nonceEvenOSAP || nonceOddOSAP).
        /// </summary>
        public AuthSession CreateOSAPSrk(byte[] srkAuth)
        {
            TPM_OSAPReq req = new TPM_OSAPReq();
            TPM_OSAPResp resp = new TPM_OSAPResp();
            req.EntityType = (ushort)TPM_ENTITY_TYPE._TPM_ENTITY_TYPE.TPM_ET_KEYHANDLE;
            req.EntityValue = (uint)TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK;
            req.NonceOddOSAP = AuthSession.Nonce();
            TpmGeneral.Check("TPM_OSAP", TpmGeneral.SendTpmOrdinal(req, resp));

            byte[] secret = new HMACSHA1(srkAuth).ComputeHash(resp.NonceEvenOSAP.Nonce.Concat(req.NonceOddOSAP.Nonce).ToArray());
            return new AuthSession(resp.AuthHandle, resp.NonceEven, secret);
        }
    }
}

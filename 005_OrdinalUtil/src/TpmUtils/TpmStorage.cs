using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Ordinals.Response;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// Key storage commands. Issue 5 writes them; until then CreateWrapKey throws.
    /// </summary>
    public class TpmStorage
    {
        private TpmStorage()
        {
        }

        public static TpmStorage GetInstance()
        {
            return Singleton<TpmStorage>.GetInstance(() => new TpmStorage());
        }

        /// <summary>
        /// TPM_CreateWrapKey under parentHandle, authorised by the OSAP session (issue 5).
        /// </summary>
        public uint CreateWrapKey(uint parentHandle, TPM_AUTHDATA dataUsageAuth, TPM_AUTHDATA dataMigrationAuth,
            TPM_KEY12 keyInfo, TPM_OSAPResp osapSession)
        {
            throw new NotImplementedException("TPM_CreateWrapKey belongs to issue 5");
        }
    }
}

using System;
using TpmOrdinals.Ordinals.Response;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// Authorisation sessions (OIAP, OSAP). Issue 5 writes them; until then CreateOSAPSrk throws.
    /// </summary>
    public class TpmSession
    {
        private TpmSession()
        {
        }

        public static TpmSession GetInstance()
        {
            return Singleton<TpmSession>.GetInstance(() => new TpmSession());
        }

        /// <summary>
        /// An OSAP session on the SRK, keyed with the SRK's auth digest (issue 5).
        /// </summary>
        public TPM_OSAPResp CreateOSAPSrk(byte[] srkAuth)
        {
            throw new NotImplementedException("OSAP sessions belong to issue 5");
        }
    }
}

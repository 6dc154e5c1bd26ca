using System;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// The TPM's random number generator: TPM_GetRandom and TPM_StirRandom.
    /// </summary>
    public class TpmCrypto
    {
        private TpmCrypto()
        {
        }

        public static TpmCrypto GetInstance()
        {
            return Singleton<TpmCrypto>.GetInstance(delegate()
            {
                return new TpmCrypto();
            });
        }

        /// <summary>
        /// Asks for bytesRequested bytes; the TPM may return fewer (none: an empty array).
        /// </summary>
        public uint GetRandom(uint bytesRequested, out byte[] randomBytes)
        {
            TPM_GetRandomReq req = new TPM_GetRandomReq();
            TPM_GetRandomResp resp = new TPM_GetRandomResp();
            req.bytesRequested = bytesRequested;

            uint status = TpmGeneral.SendTpmOrdinal(req, resp);
            randomBytes = resp.randomBytes ?? new byte[0];
            return status;
        }

        /// <summary>
        /// Adds dataSize bytes of entropy: inData, and random bytes from this machine for the
        /// bytes inData lacks.
        /// </summary>
        public uint StirRandom(uint dataSize, byte[] inData)
        {
            byte[] data = new Rng().getRandomByteBuffer(dataSize);
            Array.Copy(inData, data, Math.Min(inData.Length, data.Length));

            TPM_StirRandomReq req = new TPM_StirRandomReq();
            req.dataSize = dataSize;
            req.inData = data;
            return TpmGeneral.SendTpmOrdinal(req, new TPM_StirRandomResp());
        }
    }
}

using System;
using TPMConfig;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Utils;
using Utils;

namespace TpmUtils
{
    /// <summary>
    /// PCR reads and extends. Every value the TPM reports for a PCR is kept in
    /// ConfReporting.PcrValues (index = PCR number).
    /// </summary>
    public class TpmReporting
    {
        private TpmConfig _config;

        private TpmReporting()
        {
            _config = TpmConfig.GetInstance();
        }

        public static TpmReporting GetInstance()
        {
            return Singleton<TpmReporting>.GetInstance(delegate()
            {
                return new TpmReporting();
            });
        }

        /// <summary>
        /// pcrCount PCR values as TPM_Init leaves them: twenty zero bytes each. What a
        /// TPM_Startup(ST_STATE) restores only the TPM knows, so startups changes nothing here.
        /// </summary>
        public static TPM_DIGEST[] GetPCRValuesInitial(uint pcrCount, TPM_STARTUP_TYPE._TPM_STARTUP_TYPE[] startups)
        {
            TPM_DIGEST[] values = new TPM_DIGEST[pcrCount];
            for (int i = 0; i < values.Length; i++)
            {
                values[i] = new TPM_DIGEST();
            }
            return values;
        }

        public uint ReadPCR(uint pcrIndex, out TPM_DIGEST pcrValue)
        {
            TPM_PCRReadReq req = new TPM_PCRReadReq();
            TPM_PCRReadResp resp = new TPM_PCRReadResp();
            req.PcrIndex = pcrIndex;

            uint status = TpmGeneral.SendTpmOrdinal(req, resp);
            pcrValue = resp.OutDigest;
            Keep(status, pcrIndex, pcrValue);
            return status;
        }

        /// <summary>
        /// Reads every PCR of ConfReporting.PcrValues into it; throws when the TPM refuses a read.
        /// </summary>
        public void ReadAllPCRs()
        {
            TPM_DIGEST pcrValue;
            for (uint i = 0; i < _config.ConfReporting.PcrValues.Length; i++)
            {
                TpmGeneral.Check("TPM_PCRRead (PCR #" + i + ")", ReadPCR(i, out pcrValue));
            }
        }

        /// <summary>
        /// TPM_Extend of the PCR with twenty random bytes from this machine.
        /// </summary>
        public uint ExtendRandomly(uint pcrIndex)
        {
            TPM_ExtendResp resp = new TPM_ExtendResp();

            uint status = TpmGeneral.SendTpmOrdinal(new TPM_ExtendReq(pcrIndex, new TPM_DIGEST(new Rng().getRandomByteBuffer(TPM_CONSTANT.DIGEST_SIZE))), resp);
            Keep(status, pcrIndex, resp.OutDigest);
            return status;
        }

        /// <summary>
        /// Extends every PCR of ConfReporting.PcrValues randomly. The PCRs the current locality may
        /// not extend (TPM_BAD_LOCALITY) are skipped; any other refusal throws.
        /// </summary>
        public void AssignRandomValuesToPCRs()
        {
            for (uint i = 0; i < _config.ConfReporting.PcrValues.Length; i++)
            {
                uint status = ExtendRandomly(i);
                if (status != 0 && status != (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_BAD_LOCALITY)
                {
                    throw new Exception("TPM_Extend (PCR #" + i + "): " + Common.ReturnCodeOutput(status));
                }
            }
        }

        private void Keep(uint status, uint pcrIndex, TPM_DIGEST pcrValue)
        {
            if (status == 0 && pcrIndex < _config.ConfReporting.PcrValues.Length)
            {
                _config.ConfReporting.PcrValues[pcrIndex] = pcrValue;
            }
        }

        #region Endorsement key commands

        /// <summary>
        /// TPM_CreateEndorsementKeyPair: a 2048-bit RSA endorsement key that can't be revoked. The
        /// anti-replay nonce is ConfReporting.EKReset.
        /// </summary>
        public uint CreateEndorsementKeyPair()
        {
            TPM_CreateEndorsementKeyPairReq req = new TPM_CreateEndorsementKeyPairReq();
            req.AntiReplay = _config.ConfReporting.EKReset;
            return TpmGeneral.SendTpmOrdinal(req, new TPM_CreateEndorsementKeyPairResp());
        }

        /// <summary>
        /// TPM_CreateRevocableEK: an endorsement key that TPM_RevokeTrust with ekResetAuth removes.
        /// </summary>
        public uint CreateRevocableEK(TPM_NONCE ekResetAuth)
        {
            TPM_CreateRevocableEKReq req = new TPM_CreateRevocableEKReq();
            req.AntiReplay = _config.ConfReporting.EKReset;
            req.InputEKreset = ekResetAuth;
            return TpmGeneral.SendTpmOrdinal(req, new TPM_CreateRevocableEKResp());
        }

        /// <summary>
        /// TPM_RevokeTrust: removes a revocable endorsement key and clears the TPM; needs physical
        /// presence and the key's EK-reset value.
        /// </summary>
        public uint RevokeTrust(TPM_NONCE ekResetAuth)
        {
            TPM_RevokeTrustReq req = new TPM_RevokeTrustReq();
            req.EKreset = ekResetAuth;
            return TpmGeneral.SendTpmOrdinal(req, new TPM_RevokeTrustResp());
        }

        #endregion
    }
}

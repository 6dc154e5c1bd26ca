using System;
using TPMConfig;
using TpmOrdinals;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Tddl;
using TpmOrdinals.Utils;

namespace TpmUtils
{
    /// <summary>
    /// Sends one ordinal to the TPM: the request is packed with Pack, goes out on the pipe the
    /// program opened (TpmPipe.GetPipe hands back the pipe stored under the driver path that
    /// ConfGeneral records), and the answer is parsed into the response.
    /// </summary>
    public class TpmGeneral
    {
        /// <summary>
        /// Set by the program before it dispatches a command.
        /// </summary>
        public static bool FailureMode;

        public static bool DAMode;

        private TpmGeneral()
        {
        }

        /// <summary>
        /// The pipe opened for the configured driver (ConfGeneral.DllPath, ConfGeneral.Vista).
        /// </summary>
        private static TpmPipe Pipe
        {
            get
            {
                TpmGeneralConfig conf = TpmConfig.GetInstance().ConfGeneral;
                return TpmPipe.GetPipe(conf.Vista ? TpmPipe._PIPETYPE.VISTA : TpmPipe._PIPETYPE.BASIC,
                    conf.DllPath, conf.ConfigRemote.Timeout);
            }
        }

        /// <summary>
        /// Packs req (its size set), sends it and fills resp from the answer.
        /// </summary>
        /// <returns>The TPM's return code, also in resp.ReturnCode.</returns>
        public static uint SendTpmOrdinal(TPM_ORD_GEN_REQ req, TPM_ORD_GEN_RESP resp)
        {
            byte[] answer = Pipe.TransmitData(Pack.ToBuffer(req, true));
            if (Pack.ToObject(answer, resp) != 0)
            {
                throw new Exception("Unexpected answer to " + Common.OrdinalCmdOutput(req.Ordinal) + ": " +
                    HexEncoding.ToString(answer));
            }
            return resp.ReturnCode;
        }

        /// <summary>
        /// Throws with the ordinal's name and the TPM's return code unless status is TPM_SUCCESS.
        /// </summary>
        internal static void Check(string ordinal, uint status)
        {
            if (status != 0)
            {
                throw new Exception(ordinal + ": " + Common.ReturnCodeOutput(status));
            }
        }

        /// <summary>
        /// A duration as the tool prints it, e.g. "1sec:250msec".
        /// </summary>
        public static string CommandDurationFormated(TimeSpan duration)
        {
            return RemoteAccess.CommandDurationFormated(duration);
        }
    }
}

/*
 * Forwards each pipe operation to a RemoteAccess object obtained for an IP and port in the
 * constructor: open and close, capability queries, command transmission, power control, and raw
 * memory reads and writes. Calls that fill a caller's buffer pass a fresh array to the remote side
 * and copy the result back into the caller's array. Dispose ends in Close on the remote object,
 * and so does the finalizer unless shutdown has started.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Tddl
{
    public class TpmRemotePipe : TpmPipe
    {
        #region Constants
        private const int SIX_MIN_TIMEOUT = 6 * 60 * 1000;
        /// <summary>
        /// Ten minutes in milliseconds, 600000, the same unit as CURRENT_TIMEOUT.
        /// </summary>
        public const int TEN_MIN_TIMEOUT = 10 * 60 * 1000;
        public const int TPM_PIPE_LISTEN_PORT = 4444;
        #endregion

        #region Globals
        /// <summary>
        /// Static, so every instance shares it and each constructor overwrites it; the pipe built
        /// last sets the value for all.
        /// </summary>
        public static int CURRENT_TIMEOUT;
        private RemoteAccess _remoteAccess;
        #endregion

        /// <summary>
        /// Only dllPath[0] is used. With no dllPath argument, the index throws inside the try and
        /// surfaces as the wrapped "Failed to create reference" exception.
        /// </summary>
        public TpmRemotePipe(string ip, string port, int timeout, params string[] dllPath)
        {
            try
            {
                // Converts minutes to milliseconds, so 5 gives 300000; the int product wraps
                // negative above 35791 minutes.
                CURRENT_TIMEOUT = timeout * 60 * 1000; // Default pipe timeout
                _remoteAccess = RemoteAccess.GetRemoteObject(ip, port, false, dllPath[0]);
            }
            catch (System.Exception er)
            {
                // With no remote object there is nothing for the finalizer to close.
                GC.SuppressFinalize(this);
                // The original error is kept as InnerException.
                throw new System.Exception("Failed to create reference to remote object at " + ip + ":" + port + " (check if ip & port are correct)", er);
            }
        }

        ~TpmRemotePipe()
        {
            // At shutdown the remoting proxy no longer works: a call through it throws and ends
            // the process with an error.
            if (!Environment.HasShutdownStarted)
                Dispose();
        }

        /// <summary>
        /// The status code that Close returns is dropped.
        /// </summary>
        public override void Dispose()
        {
            Close();
        }

        #region Tddli Auto-Gen

        public override uint Open()
        {
            return _remoteAccess.Tddli_Open();
        }

        public override uint Close()
        {
            return _remoteAccess.Tddli_Close();
        }

        public override uint Cancel()
        {
            return _remoteAccess.Tddli_Cancel();
        }

        public override uint GetCapability(uint CapArea, uint SubCap, byte[] pCapBuf, ref uint pCapBufLen)
        {
            // The remote side fills its own array passed by ref, so the result is copied into
            // pCapBuf, which the caller still holds. The returned array must be at least
            // pCapBuf.Length long, or Array.Copy throws.
            byte[] remote_pBuf = new byte[pCapBuf.Length];
            uint returnVal = _remoteAccess.Tddli_GetCapability(CapArea, SubCap, ref remote_pBuf, ref pCapBufLen);
            Array.Copy(remote_pBuf, pCapBuf, pCapBuf.Length);

            return returnVal;
        }

        public override uint SetCapability(uint CapArea, uint SubCap, byte[] pSetCapBuf)
        {
            return _remoteAccess.Tddli_SetCapability(CapArea, SubCap, pSetCapBuf);
        }

        public override uint GetStatus(uint ReqStatusType, out uint punStatus)
        {
            return _remoteAccess.Tddli_GetStatus(ReqStatusType, out punStatus);
        }

        protected override uint InternalTransmitData(byte[] pTransmitBuf, uint TransmitBufLen, byte[] received, ref uint receivedLen)
        {
            // Same copy-back as GetCapability. The remote side sends the whole array it gets, so
            // only the first TransmitBufLen bytes of pTransmitBuf are passed.
            byte[] command = new byte[TransmitBufLen];
            Array.Copy(pTransmitBuf, command, TransmitBufLen);
            byte[] remoteReceived = new byte[received.Length];
            uint returnVal = _remoteAccess.Tddli_TransmitData(command, ref remoteReceived, ref receivedLen);
            // All of received is overwritten, not just receivedLen bytes; the reply length comes
            // back in receivedLen.
            Array.Copy(remoteReceived, received, received.Length);
            return returnVal;
        }

        #endregion

        #region ITpmExtra
        public override uint SetPowerManagement(bool SendSaveStateCommand, ref uint pQuerySetNewTPMPowerState)
        {
            // Convert.ToByte maps true to 1 and false to 0.
            return _remoteAccess.Tddli_SetPowerManagement(Convert.ToByte(SendSaveStateCommand), ref pQuerySetNewTPMPowerState);
        }

        public override uint PowerManagementControl(uint SetPowerManager, out uint pDriverManagesPowerStates)
        {
            return _remoteAccess.Tddli_PowerManagementControl(SetPowerManager, out pDriverManagesPowerStates);
        }

        public override uint SetLocality(uint locality)
        {
            return _remoteAccess.TDDL_SetLocality(locality);
        }


        #endregion

        #region Remote-Impl

        /// <summary>
        /// Runs on the remote host through the same remote object as the pipe calls.
        /// </summary>
        public void PerformPowerTransaction(TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE type)
        {
            _remoteAccess.RemotePowerTransaction(type);
        }

        public void InitRemotePipe(string dllPath)
        {
            _remoteAccess.InitPipe(dllPath);
        }

        public void BurnFlashImageOnRemoteHost(string imagePath)
        {
            _remoteAccess.BurnFlashImage(imagePath);
        }

        public bool VerifyFlashImageOnRemoteHost(string imagePath)
        {
            return _remoteAccess.VerifyFlashImage(imagePath);
        }
        #endregion

        #region ITpmControl
        /// <summary>
        /// Each read and write acts on the remote host, and the bool results come from the remote
        /// call.
        /// </summary>
        public override bool WriteDword(UInt32 Address, UInt32 Data)
        {
            return _remoteAccess.WriteDword(Address, Data);
        }
        public override bool WriteWord(UInt32 Address, UInt16 Data)
        {
            return _remoteAccess.WriteWord(Address, Data);
        }
        public override bool WriteByte(UInt32 Address, Byte Data)
        {
            return _remoteAccess.WriteByte(Address, Data);
        }
        public override UInt32 ReadDword(UInt32 Address)
        {
            return _remoteAccess.ReadDword(Address);
        }
        public override UInt16 ReadWord(UInt32 Address)
        {
            return _remoteAccess.ReadWord(Address);
        }
        public override Byte ReadByte(UInt32 Address)
        {
            return _remoteAccess.ReadByte(Address);
        }
        #endregion
    }
}

using System;
using System.Collections.Generic;

using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;
using TpmOrdinals.TBS;
using TpmOrdinals.QV;

namespace TpmOrdinals.Tddl
{
    /// <summary>
    /// This class is used to generate raw tpm command
    /// </summary>
    public abstract class TpmPipe
    {
        /// <summary>
        /// the maximum size of message block
        /// </summary>
        public const int MAX_MESSAGE_SIZE = 1112;

        /// <summary>
        /// pipe type
        /// </summary>
        public enum _PIPETYPE
        {
            /// <summary>
            /// basic pipe type of pipe
            /// </summary>
            BASIC = 0,
            /// <summary>
            /// remote pipe type of pipe
            /// </summary>
            REMOTE = 1,
            /// <summary>
            /// vista pipe type of pipe
            /// </summary>
            VISTA = 2,
            /// <summary>
            /// debug pipe type of pipe
            /// </summary>
            DEBUG = 3,
            /// <summary>
            /// driverTDDL pipe type of pipe
            /// </summary>
            DRIVERTDDL = 4,
            /// <summary>
            /// driverPI pipe type of pipe
            /// </summary>
            DRIVERPI = 5,
            /// <summary>
            /// driverFWU pipe type of pipe
            /// </summary>
            DRIVERFWU = 6
        }

        /// <summary>
        /// This is a process-wide cache keyed by channel text or DLL path. A later GetPipe with the
        /// same key gets the stored pipe, whatever type it asks for.
        /// </summary>
        private static Dictionary<String, TpmPipe> _pipeStore = new Dictionary<string, TpmPipe>();

        /// <summary>
        /// After a failed or raw transmit this holds the command sent. After a successful
        /// TransmitData(byte[]) it holds a copy of the response.
        /// </summary>
        private byte[] _previous;
        private TimeSpan _duration;

        #region TDDL methods

        /// <summary>
        /// Open pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 Open();
        /// <summary>
        /// Close pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 Close();
        /// <summary>
        /// Cancel pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 Cancel();

        /// <summary>
        /// Get capability from tpm pipe
        /// </summary>
        /// <param name="CapArea">The TDDL capability area to query</param>
        /// <param name="SubCap">Additinal sub-capability information</param>
        /// <param name="pCapBuf">Output buffer for the capability query result</param>
        /// <param name="pCapBufLen">Size of pCapBuf</param>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 GetCapability(UInt32 CapArea, UInt32 SubCap, byte[] pCapBuf, ref uint pCapBufLen);
        /// <summary>
        /// Set capability of tpm pipe
        /// </summary>
        /// <param name="CapArea">The TDDL capability area to change</param>
        /// <param name="SubCap">Additinal sub-capability information</param>
        /// <param name="pSetCapBuf">Buffer with new capability value</param>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 SetCapability(UInt32 CapArea, UInt32 SubCap, byte[] pSetCapBuf);

        /// <summary>
        /// Get status of tpm pipe
        /// </summary>
        /// <param name="ReqStatusType">Requested status</param>
        /// <param name="punStatus">output status</param>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 GetStatus(UInt32 ReqStatusType, out UInt32 punStatus);
        /// <summary>
        /// Transmit data between client and tpm pipe
        /// </summary>
        /// <param name="pTransmitBuf">input buffer before transmit to tpm</param>
        /// <param name="TransmitBufLen">input buffer length</param>
        /// <param name="received">output buffer</param>
        /// <param name="receivedLen">output buffer length</param>
        /// <returns>return under TDDL error code</returns>
        protected abstract UInt32 InternalTransmitData(byte[] pTransmitBuf, uint TransmitBufLen, byte[] received, ref uint receivedLen);
        /// <summary>
        /// Set power management to tpm pipe
        /// </summary>
        /// <param name="SendSaveStateCommand"> True if driver should attempt to send the TPM save state command, false if driver should not send save state</param>
        /// <param name="pQuerySetNewTPMPowerState">see TDDL specification</param>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 SetPowerManagement(bool SendSaveStateCommand, ref uint pQuerySetNewTPMPowerState);
        /// <summary>
        /// Power management control
        /// </summary>
        /// <param name="SetPowerManager">Query or set power management</param>
        /// <param name="pDriverManagesPowerStates">see TDDL specification</param>
        /// <returns>return under TDDL error code</returns>
        public abstract UInt32 PowerManagementControl(UInt32 SetPowerManager, out UInt32 pDriverManagesPowerStates);
        /// <summary>
        /// Set Locality on TPM
        /// </summary>
        /// <param name="locality">Locality to set</param>
        /// <returns>Return under TDDL error code</returns>
        public abstract uint SetLocality(uint locality);
        #endregion

        #region Dispose method
        /// <summary>
        /// close tpm pipe
        /// </summary>
        public abstract void Dispose();
        #endregion

        #region Data access methods
        /// <summary>
        /// Write a Double Word to Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to write</param>
        /// <param name="Data">Data to write</param>
        /// <returns>retune true if successful and false if failure</returns>
        public virtual bool WriteDword(uint Address, uint Data)
        {
            try
            {
                bool result;
                // The log lines come after the call, so if it throws only the exception message is
                // printed before the rethrow.
                result = IOfQV.GetInstance().WriteDword(Address, Data);
                Console.WriteLine("Write Dword to TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (result ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");

                return result;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }

        /// <summary>
        /// Write a Word to Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to write</param>
        /// <param name="Data">Data to write</param>
        /// <returns>retune true if successful and false if failure</returns>
        public virtual bool WriteWord(uint Address, ushort Data)
        {
            try
            {
                bool result;
                result = IOfQV.GetInstance().WriteWord(Address, Data);
                Console.WriteLine("Write Word to TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (result ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");

                return result;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }

        /// <summary>
        /// Write a Byte to Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to write</param>
        /// <param name="Data">Data to write</param>
        /// <returns>retune true if successful and false if failure</returns>
        public virtual bool WriteByte(uint Address, byte Data)
        {
            try
            {
                bool result;
                result = IOfQV.GetInstance().WriteByte(Address, Data);
                Console.WriteLine("Write Byte to TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (result ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");

                return result;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }
        
        /// <summary>
        /// Read a Double Word from Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to read</param>
        /// <returns>retune value if successful and null if failure</returns>
        public virtual uint ReadDword(uint Address)
        {
            try
            {
                uint value;
                value = IOfQV.GetInstance().ReadDword(Address);
                Console.WriteLine("Read Dword from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + value.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return value;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }
        
        /// <summary>
        /// Read a Word from Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to read</param>
        /// <returns>retune value if successful and null if failure</returns>
        public virtual ushort ReadWord(uint Address)
        {
            try
            {
                ushort value;
                value = IOfQV.GetInstance().ReadWord(Address);
                Console.WriteLine("Read Word from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + value.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return value;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }
        
        /// <summary>
        /// Read a Byte from Memory/IO/Configuration Space
        /// </summary>
        /// <param name="Address">address to read</param>
        /// <returns>retune value if successful and null if failure</returns>
        public virtual byte ReadByte(uint Address)
        {
            try
            {
                byte value;
                value = IOfQV.GetInstance().ReadByte(Address);
                Console.WriteLine("Read Byte from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + value.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return value;
            }
            catch (Exception ex)
            {
                Console.WriteLine("Exception : " + ex.Message);
                throw ex;
            }
        }
        #endregion

        #region External methods for pipe

        /// <summary>
        /// Get device status for the tpm pipe
        /// </summary>
        /// <returns>enum of device status</returns>
        public TDDL_CONSTANT.DEVICE_STATUS GetDeviceStatus()
        {
            UInt32 Status;

            // Status type 0x0001 asks for device status and 0x0000 asks for driver status, as the
            // exception texts below label them.
            UInt32 rc = GetStatus((uint)TDDL_CONSTANT.STATUS_TYPE.TDDL_DEVICE_STATUS, out Status);

            if (rc != (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
            {
                // Any nonzero rc is treated as a TDDL error. The enum cast is used only to name it
                // in the message.
                throw new Exception("GetStatus(TDDL_DEVICE_STATUS) returned " + (TDDL_ERROR._TDDL_ERROR) rc);
            }
            else
            {
                return (TDDL_CONSTANT.DEVICE_STATUS)Status;
            }
        }

        /// <summary>
        /// Get driver status for the tpm pipe
        /// </summary>
        /// <returns>enum of driver status</returns>
        public TDDL_CONSTANT.DRIVER_STATUS GetDriverStatus()
        {
            UInt32 Status;

            UInt32 rc = GetStatus((uint)TDDL_CONSTANT.STATUS_TYPE.TDDL_DRIVER_STATUS, out Status);

            if (rc != (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
            {
                throw new Exception("GetStatus(TDDL_DRIVER_STATUS) returned " + (TDDL_ERROR._TDDL_ERROR)rc);
            }
            else
            {
                return (TDDL_CONSTANT.DRIVER_STATUS)Status;
            }
        }

        /// <summary>
        /// Get delegate for transmit data for the tpm pipe
        /// </summary>
        /// <returns>delegate</returns>
        public virtual TpmBasicPipe.Tddli_TransmitData GetDelegateForTransmitData()
        {
            // The base class has no transmit delegate, so callers get an exception unless a
            // subclass overrides this.
            throw new Exception("Operation is not supported");
        }

        #endregion

        #region Transmit to tpm methods

        /// <summary>
        /// Transmit data between client and tpm pipe
        /// </summary>
        /// <param name="pTransmitBuf">input buffer before transmit to tpm</param>
        /// <param name="TransmitBufLen">input buffer length</param>
        /// <param name="received">output buffer</param>
        /// <param name="receivedLen">output buffer length</param>
        /// <returns>return under TDDL error code</returns>
        public UInt32 TransmitData(byte[] pTransmitBuf, uint TransmitBufLen, byte[] received, ref uint receivedLen)
        {
            UInt32 result;
            DateTime start;

            // The duration is wall-clock time around the whole inner call. It is recorded even
            // when the call returns an error code.
            start = DateTime.Now;
            result = this.InternalTransmitData(pTransmitBuf, TransmitBufLen, received, ref receivedLen);
            this._duration = DateTime.Now - start;

            // This is set on every call, successful or not, after the timing is taken.
            this._previous = pTransmitBuf;

            return result;
        }

        /// <summary>
        /// Special case for chain
        /// </summary>
        /// <param name="inBuffer">input buffer</param>
        /// <param name="outBuffer">output buffer</param>
        /// <param name="bytesWritten">output buffer length</param>
        /// <returns>return under TDDL error code</returns>
        public UInt32 TransmitData(byte[] inBuffer, byte[] outBuffer, out uint bytesWritten)
        {
            // bytesWritten starts as the capacity of outBuffer and serves as the in/out length the
            // pipe may reduce.
            bytesWritten = (UInt32)outBuffer.Length;

            return TransmitData(inBuffer, (UInt32)inBuffer.Length, outBuffer, ref bytesWritten);
        }

        /// <summary>
        /// Transmit data between tpm client and tpm pipe
        /// </summary>
        /// <param name="command">command to transmit</param>
        /// <returns>buffer after trasmit</returns>
        public byte[] TransmitData(byte[] command)
        {
            // The reply buffer is fixed at MAX_MESSAGE_SIZE (1112 bytes), so no response larger
            // than that can be returned here.
            byte[] received = new byte[MAX_MESSAGE_SIZE];
            UInt32 length = (UInt32)received.Length;
            UInt32 rc = TransmitData(command, (UInt32)command.Length, received, ref length);

            if (rc != (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
            {
                // By this point _previous has already been set to this command, so Current and
                // Previous show the same bytes.
                throw new Exception("TransmitData Failed with TDDL Error: "
                    + (TDDL_ERROR._TDDL_ERROR) rc + "; " + Common.NEW_LINE + "Latest 2 Buffer sent were: "
                    + Common.NEW_LINE + "Current: " + Common.NEW_LINE + HexEncoding.ToString(command)
                    + Common.NEW_LINE + "Previous: " + Common.NEW_LINE + HexEncoding.ToString(this._previous)
                    + Common.NEW_LINE);
            }
            else
            {
                // The reply is trimmed to the reported length. For example, a 10-byte header-only
                // reply gives a 10-byte array.
                byte[] result = new byte[length];
                Array.Copy(received, result, result.Length);
                // A clone is stored so that changes to the returned array do not alter
                // PreviousCommand.
                this._previous = (byte[])result.Clone();
                return result;

            }
        }
        #endregion

        #region Properties to expose the data
        /// <summary>
        /// Properties: Previous commands
        /// </summary>
        public byte[] PreviousCommand
        {
            get { return this._previous; }
        }

        /// <summary>
        /// Properties: Last command duration
        /// </summary>
        public TimeSpan LastCommandDuration
        {
            get { return this._duration; }
        }

        /// <summary>
        /// This is static, so one value is shared by every pipe in the process.
        /// </summary>
        private static string _ip;

        /// <summary>
        /// Properties: IP
        /// </summary>
        public static string Ip
        {
            get { return TpmPipe._ip; }
            set { TpmPipe._ip = value; }
        }
        
        /// <summary>
        /// Properties: IsVersion12
        /// </summary>
        public bool IsVersion12
        {
            // This always returns false for every pipe type.
            get { return false; }
        }

        #endregion

        #region Static management
        /// <summary>
        /// Initialize TPM Pipe
        /// </summary>
        /// <param name="pipeType">Type of TPM Pipe to initialize, or find in store</param>
        /// <param name="dllPath">Physical path for tddl driver dll</param>
        /// <param name="timeout">TPM Pipe time-out, in miliseconds</param>
        /// <param name="netChannel">Array parameter with the client IP to creat remote pipe</param>
        /// <returns>instance of TPM Pipe</returns>
        public static TpmPipe GetPipe(TpmPipe._PIPETYPE pipeType, string dllPath, int timeout, params string[] netChannel)
        {
            /* Ensure the reasonability of the parameters */
            if (_PIPETYPE.REMOTE == pipeType)
            {
                // A remote pipe needs two entries: the host first and the port second.
                if (null == netChannel || 2 > netChannel.Length)
                {
                    throw new Exception("No ip provided for remote pipe");
                }
            }

            /* Calculate the key */
            string id;
            // Any call that passes a channel is keyed by its first two entries joined with no
            // separator, for example "host" and "5000" give "host5000". Otherwise the key is
            // dllPath.
            if (0 < netChannel.Length)
            {
                id = netChannel[0] + netChannel[1];
            }
            else
            {
                id = dllPath;
            }

            /* Find or create pipe of given type */
            if (false == _pipeStore.ContainsKey(id))
            {
                /* Which type of pipe shoud we create ? */
                switch (pipeType)
                {
                    case _PIPETYPE.BASIC:
                        _pipeStore[id] = new TpmBasicPipe(dllPath, false);
                        break;
                    case _PIPETYPE.DEBUG:
                        throw new Exception("What's a debug pipe anyway?");
                    case _PIPETYPE.REMOTE:
                        _pipeStore[id] = new TpmRemotePipe(netChannel[0], netChannel[1], timeout, dllPath);
                        break;
                    case _PIPETYPE.VISTA:
                        // Vista pipes come from a single shared instance, so the same object can
                        // end up stored under several keys.
                        _pipeStore[id] = TpmVistaPipe.GetInstance();
                        break;
                    case _PIPETYPE.DRIVERTDDL:
                        _pipeStore[id] = new TpmLowLevelPipe(DriverDirect.DRIVER_INTERFACE.TDDL, netChannel);
                        break;
                    case _PIPETYPE.DRIVERPI:
                        _pipeStore[id] = new TpmLowLevelPipe(DriverDirect.DRIVER_INTERFACE.PRIVACY_ICON, netChannel);
                        break;
                    case _PIPETYPE.DRIVERFWU:
                        _pipeStore[id] = new TpmLowLevelPipe(DriverDirect.DRIVER_INTERFACE.FIRMWARE_UPDATE, netChannel);
                        break;
                    default:
                        throw new Exception("Unrecognized pipe type: " + pipeType);

                }
            }

            // An existing entry is returned without checking that its type matches pipeType.
            return _pipeStore[id];
        }

        /// <summary>
        /// Get instance of TPM Pipe via direct driver interface
        /// </summary>
        /// <param name="driverInterface">driver interface</param>
        /// <param name="netChannel">net channel [0] -> ip, [1] -> port</param>
        /// <returns>a instance of TPM Pipe</returns>
        public static TpmPipe GetDirectPipe(DriverDirect.DRIVER_INTERFACE driverInterface, string[] netChannel)
        {
            _PIPETYPE pipeType;
            switch (driverInterface)
            {
                case DriverDirect.DRIVER_INTERFACE.FIRMWARE_UPDATE:
                    pipeType = _PIPETYPE.DRIVERFWU;
                    break;
                case DriverDirect.DRIVER_INTERFACE.PRIVACY_ICON:
                    pipeType = _PIPETYPE.DRIVERPI;
                    break;
                case DriverDirect.DRIVER_INTERFACE.TDDL:
                    pipeType = _PIPETYPE.DRIVERTDDL;
                    break;
                default:
                    throw new Exception("No such interface for direct driver access: " + driverInterface);
            }
            // Direct pipes do not use dllPath or timeout. Their cache key comes from netChannel.
            return GetPipe(pipeType, null, 0, netChannel);
        }

        /// <summary>
        /// Release tpm pipe
        /// </summary>
        /// <param name="pipeType">Type of TPM Pipe to release</param>
        /// <param name="dllPath">Physical path for tddl driver dll</param>
        /// <param name="timeout">TPM Pipe time-out, in miliseconds</param>
        /// <param name="netChannel">Array parameter with the client IP to creat remote pipe</param>
        public static void DisposePipe(TpmPipe._PIPETYPE pipeType, string dllPath, int timeout, params string[] netChannel)
        {
            /* Ensure the reasonability of the parameters */
            if (_PIPETYPE.REMOTE == pipeType)
            {
                if (null == netChannel || 2 > netChannel.Length)
                {
                    throw new Exception("No ip provided for remote pipe");
                }
            }

            /* Calculate the key */
            string id;
            // As in GetPipe, any call that passes a channel is keyed by its first two entries.
            // Otherwise the key is dllPath.
            if (null != netChannel && 0 < netChannel.Length)
            {
                id = netChannel[0] + netChannel[1];
            }
            else
            {
                id = dllPath;
            }

            /* Find and remove pipe */
            TpmPipe pipe;
            // The indexer throws KeyNotFoundException if no pipe is stored under this key.
            pipe = _pipeStore[id];
            _pipeStore.Remove(id);
            // The entry is removed before Dispose, so it stays out of the store even if Dispose
            // throws.
            pipe.Dispose();
        }

        #endregion
    }
}

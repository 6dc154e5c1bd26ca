using System;

using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Ordinals;

namespace TpmOrdinals.Tddl
{
    /// <summary>
    /// This class is used to provide direct driver connection
    /// </summary>
    public class TpmLowLevelPipe : TpmPipe
    {
        private DriverDirect.DRIVER_INTERFACE _interface;
        private DriverDirect _driver;
        
        /// <summary>
        /// Constructor: set interface
        /// </summary>
        /// <param name="driverInterface">driver interface</param>
        /// <param name="netChannel">Array parameter with the client IP to creat remote pipe</param>
        public TpmLowLevelPipe(DriverDirect.DRIVER_INTERFACE driverInterface, params string[] netChannel)
            : base()
        {
            // A channel with a non-null host connects to that host on the port given in the second
            // entry. int.Parse throws if the port is missing or not numeric. Otherwise the local
            // driver is used.
            if (0 < netChannel.Length && null != netChannel[0])
            {
                this._driver = new DriverDirect(netChannel[0], int.Parse(netChannel[1]));
            }
            else
            {
                this._driver = new DriverDirect();
            }

            this._interface = driverInterface;
        }

        #region Inherited methods

        /// <summary>
        /// Open tpm pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 Open()
        {
            if (this._driver.Open())
            {
                return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS;
            }
            // Open and Cancel report every failure with this same nonzero code, so the cause is
            // not told apart.
            return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_E_IOERROR;
        }

        /// <summary>
        /// Close tpm pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 Close()
        {
            return this._driver.Close();
        }

        /// <summary>
        /// Cancel pipe
        /// </summary>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 Cancel()
        {
            if (!this._driver.cancel())
            {
                return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_E_IOERROR;
            }
            return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS;
        }

        /// <summary>
        /// Get pipe capability
        /// </summary>
        /// <param name="CapArea">The TDDL capability area to query</param>
        /// <param name="SubCap">Additinal sub-capability information</param>
        /// <param name="pCapBuf">Output buffer for the capability query result</param>
        /// <param name="pCapBufLen">Size of pCapBuf</param>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 GetCapability(UInt32 CapArea, UInt32 SubCap, byte[] pCapBuf, ref uint pCapBufLen)
        {
            // This pipe throws here instead of returning a TDDL code. Because GetStatus also
            // throws, GetDeviceStatus and GetDriverStatus throw on this pipe too.
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Set Capability
        /// </summary>
        /// <param name="CapArea">The TDDL capability area to change</param>
        /// <param name="SubCap">Additinal sub-capability information</param>
        /// <param name="pSetCapBuf">Buffer with new capability value</param>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 SetCapability(UInt32 CapArea, UInt32 SubCap, byte[] pSetCapBuf)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Get status
        /// </summary>
        /// <param name="ReqStatusType">Requested status</param>
        /// <param name="punStatus">output status</param>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 GetStatus(UInt32 ReqStatusType, out UInt32 punStatus)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Transmit data 
        /// </summary>
        /// <param name="pTransmitBuf">input buffer before transmit to tpm</param>
        /// <param name="TransmitBufLen">input buffer length</param>
        /// <param name="received">output buffer</param>
        /// <param name="receivedLen">output buffer length</param>
        /// <returns>return under TDDL error code</returns>
        protected override UInt32 InternalTransmitData(byte[] pTransmitBuf, uint TransmitBufLen, byte[] received, ref uint receivedLen)
        {
            // The driver works on a copy that it may replace through ref. Its contents are then
            // copied back, and Array.Copy throws if the driver's array is longer than received.
            // The driver sends the whole array it gets, so only the command's TransmitBufLen bytes
            // are passed.
            byte[] command = new byte[TransmitBufLen];
            Array.Copy(pTransmitBuf, command, TransmitBufLen);
            byte[] driverBuffer = (byte[]) received.Clone();
            receivedLen = this._driver.sendOrd(command, ref driverBuffer);
            Array.Copy(driverBuffer, received, driverBuffer.Length);

            // The return code is always success, so driver failures show only as exceptions or in
            // the data.
            return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS;
        }

        /// <summary>
        /// Set power management
        /// </summary>
        /// <param name="SendSaveStateCommand">True if driver should attempt to send the TPM save state command, false if driver should not send save state command</param>
        /// <param name="pQuerySetNewTPMPowerState"></param>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 SetPowerManagement(bool SendSaveStateCommand, ref uint pQuerySetNewTPMPowerState)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Power management control
        /// </summary>
        /// <param name="SetPowerManager">Query or set power management</param>
        /// <param name="pDriverManagesPowerStates">true if driver manages power states, false if platform manages power states</param>
        /// <returns>return under TDDL error code</returns>
        public override UInt32 PowerManagementControl(UInt32 SetPowerManager, out UInt32 pDriverManagesPowerStates)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Set Locality for drivers connection
        /// </summary>
        /// <param name="locality">Locality to set</param>
        /// <returns>Return under TDDL error code</returns>
        public override uint SetLocality(uint locality)
        {
            throw new System.Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Close tpm pipe
        /// </summary>
        public override void Dispose()
        {
            this._driver.Dispose();
        }
        #endregion
    }
}

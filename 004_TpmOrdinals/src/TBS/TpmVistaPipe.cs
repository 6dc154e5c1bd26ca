/*
 * Sends TPM command bytes through the Windows TPM Base Services library, tbs.dll, and returns the
 * response bytes. A single shared instance made by GetInstance opens a TBS context in its
 * constructor and keeps the handle in _phContext, which holds the NULL_CONTEXT sentinel whenever
 * no context is open. SubmitCommand throws on any nonzero TBS result, while InternalTransmitData
 * maps the result into TDDL codes. Close and Dispose release the context, and Open creates a new
 * one only when the handle is back at the sentinel.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Threading;

using TpmOrdinals.Tddl;
using TpmOrdinals.TBS.DataType;
using TpmOrdinals.TBS.DataStructure;

namespace TpmOrdinals.TBS
{
    public class TpmVistaPipe : TpmPipe
    {
        public const uint TBS_CONTEXT_VERSION_ONE = 1;
        /// <summary>
        /// Holds the result of the context creation run in the constructor; Open does not update
        /// it, so Status reports only that first attempt.
        /// </summary>
        private static uint _status;
        private const uint NULL_CONTEXT = 0xFFFFFFFF;
        private static TpmVistaPipe _pipe;

        /// <summary>
        /// SetLastError = true on these imports lets GetWin32Error read the last Win32 error
        /// through Marshal.GetLastWin32Error after a call.
        /// </summary>
        [DllImport("tbs.dll", EntryPoint = "Tbsi_Context_Create", SetLastError = true)]
        private static unsafe extern uint Tbsi_Context_Create(uint* pContextParams, ref UIntPtr phContext);

        [DllImport("tbs.dll", EntryPoint = "Tbsi_Context_Close", SetLastError = true)]
        private static extern uint Tbsi_Context_Close(UIntPtr phContext);

        [DllImport("tbs.dll", EntryPoint = "Tbsip_Submit_Command", SetLastError = true)]
        private static extern uint Tbsip_Submit_Command(UIntPtr phContext, byte locality, uint priority,
                                                        byte[] pCommandBuf, uint commandBufLen, byte[] pResultBuf,
                                                        ref uint pResultBufLen);

        [DllImport("tbs.dll", EntryPoint = "Tbsip_Cancel_Commands", SetLastError = true)]
        private static extern uint Tbsip_Cancel_Commands(UIntPtr hContext);

        private UIntPtr _phContext = new UIntPtr(NULL_CONTEXT);

        TpmVistaPipe() : base()
        {
            _status = ContextCreate(ref _phContext);
        }

        /// <summary>
        /// This method allow to retrieve a pipe instance
        /// </summary>
        /// <returns></returns>
        public static TpmVistaPipe GetInstance()
        {
            if (_pipe == null)
            {

                _pipe = new TpmVistaPipe();

                // A nonzero status from the constructor's context creation is thrown as an
                // exception that names that TBS status.
                if (_status != 0)
                {
                    ThrowWin32Error(_status);
                }
            }

            return _pipe;
        }
        /// <summary>
        /// Maps a TBS result to a TDDL code: success gives 0, a bad parameter gives
        /// TDDL_E_BAD_PARAMETER and an internal error gives TDDL_E_FAIL. Any other result throws
        /// instead of returning.
        /// </summary>
        public uint TBS2TSS(uint tbsResult)
        {
            switch ((TBS_ERROR._TBS_ERROR)tbsResult)
            {
                case TBS_ERROR._TBS_ERROR.TBS_SUCCESS:
                    return 0;

                case TBS_ERROR._TBS_ERROR.TBS_E_BAD_PARAMETER:
                    return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_E_BAD_PARAMETER;

                case TBS_ERROR._TBS_ERROR.TBS_E_INTERNAL_ERROR:
                    return (uint)TDDL_ERROR._TDDL_ERROR.TDDL_E_FAIL;

                default:
                    break;
            }
            //generic error
            throw GetWin32Error();
        }       

        /// <summary>
        /// Builds, but does not throw, an exception whose message holds the last Win32 error number
        /// and text. When a status code is passed, the message also holds the TBS error name of the
        /// first one.
        /// </summary>
        static Exception GetWin32Error(params UInt32[] statusCode)
        {
            string message = "\n";
            if (statusCode.Length != 0)
            {
                message += "Last status code received : " + ((TBS_ERROR._TBS_ERROR) statusCode[0]);
            }
            int errorId = Marshal.GetLastWin32Error();
            Win32Exception win32Exception = new Win32Exception(errorId);
            string errorMessage = win32Exception.Message;
            string exceptionMessage = "Error while accessing TDDL driver. GetLastWin32Error returned " + errorId +
                                      ", Message is \"" + errorMessage + "\"." + message;
            return new Exception(exceptionMessage);
        }

        static void ThrowWin32Error(params UInt32[] statusCode)
        {
            throw GetWin32Error( statusCode);
        }

        public byte[] SubmitCommand(byte[] command)
        {
            // recvLength goes in as the buffer capacity and comes back as the byte count TBS
            // wrote. Only that many bytes are copied out, so a 20-byte reply yields a 20-byte
            // array.
            byte[] recv = new byte[MAX_MESSAGE_SIZE];
            UInt32 recvLength = MAX_MESSAGE_SIZE;
            // Locality 0 with normal priority.
            UInt32 status = Tbsip_Submit_Command(_phContext, 0, (uint)TBS_COMMAND_PRIORITY._TBS_COMMAND_PRIORITY.TBS_COMMAND_PRIORITY_NORMAL, command, (uint)command.Length, recv, ref recvLength);                       

            if (status != 0)
            {
                throw GetWin32Error();
            }           
            
            byte[] received = new byte[(int) recvLength];
            for (UInt32 i = 0; i < recvLength; i++)
            {
                received[i] = recv[i];
            }
            // Every successful submit blocks the calling thread for two seconds before returning.
            Thread.Sleep(2000);

            return received;
        }

        private unsafe UInt32 ContextCreate(ref UIntPtr phContext)
        {
            // Version 1 context parameters consist of a single 32-bit version field, so the
            // address of a uint holding 1 is passed as the parameter block; taking that address is
            // why the method is unsafe.
            TBS_CONTEXT_PARAMS contextParams = new TBS_CONTEXT_PARAMS();
            contextParams.Version = TBS_CONTEXT_VERSION_ONE;
            uint ver = TBS_CONTEXT_VERSION_ONE;
            return Tbsi_Context_Create(&ver, ref phContext);
        }

        public UInt32 ContextClose()
        {
            UInt32 status = Tbsi_Context_Close(_phContext);
            // The handle returns to the sentinel only on success, which is what lets Open create a
            // fresh context afterwards.
            if (status == 0)
            {
                _phContext = new UIntPtr(NULL_CONTEXT);
            }
            return status;
        }

        public static uint Status
        {
            get { return _status; }
        }  

        public override uint Open()
        {
            // Returns the raw TBS creation result when a context is made, and 0 when one is
            // already open.
            if (_phContext == new UIntPtr(NULL_CONTEXT))
            {
                return ContextCreate(ref _phContext);
            }
            return 0;
        }     

        public override uint Close()
        {
            return ContextClose();
        }

        public override uint Cancel()
        {
            return Tbsip_Cancel_Commands(_phContext);
        }

        public override UInt32 GetCapability(UInt32 CapArea, UInt32 SubCap, Byte[] pCapBuf, ref UInt32 pCapBufLen)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        public override UInt32 SetCapability(UInt32 CapArea, UInt32 SubCap, Byte[] pSetCapBuf)
        {
            throw new Exception("The method or operation is not implemented.");
        }


        public override UInt32 GetStatus(UInt32 ReqStatusType, out UInt32 punStatus)
        {
            throw new Exception("The method or operation is not implemented.");
        }
        protected override UInt32 InternalTransmitData(Byte[] pTransmitBuf, UInt32 TransmitBufLen, Byte[] received, ref UInt32 receivedLen)
        {
            UInt32 tbsResult = Tbsip_Submit_Command(_phContext, 0, (uint)TBS_COMMAND_PRIORITY._TBS_COMMAND_PRIORITY.TBS_COMMAND_PRIORITY_NORMAL, pTransmitBuf, TransmitBufLen, received, ref receivedLen);
            // Waits 200 ms after each transmit; TBS2TSS may then throw for results it does not
            // map.
            Thread.Sleep(200);
            return TBS2TSS(tbsResult);
        }
        public override UInt32 SetPowerManagement(Boolean SendSaveStateCommand, ref UInt32 pQuerySetNewTPMPowerState)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override UInt32 PowerManagementControl(UInt32 SetPowerManager, out UInt32 pDriverManagesPowerStates)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override uint SetLocality(uint locality)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Disposing closes the TBS context, but the shared instance in _pipe stays set.
        /// </summary>
        public override void Dispose()
        {
            Close(); 
        }
    }

}

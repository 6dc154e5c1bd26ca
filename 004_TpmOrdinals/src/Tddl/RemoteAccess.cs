/*
 * Exposes TPM driver calls over .NET Remoting. A proxy runs each call in the host process, where
 * one static TpmPipe is shared by every instance. GetRemoteObject registers a single TCP channel,
 * then gets one proxy per host and port, runs InitPipe on it and caches it. The Tddli_ methods
 * forward to the pipe, log the call and its TDDL return code, and rethrow any exception after
 * logging it. Other methods start power or flash tools on the host, or read and write TPM
 * addresses through IOfQV.GetInstance().
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;

using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.IO;

using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.DataEnum;
using System.Collections;
using System.Runtime.Remoting.Activation;

namespace TpmOrdinals.Tddl
{
    /// <summary>
    /// Deriving from MarshalByRefObject makes clients hold a proxy, so the instance methods run
    /// where the object lives, not in the caller's process.
    /// </summary>
    public class RemoteAccess : MarshalByRefObject
    {
         /*******************************************************************************
         *                          Fields                                              *
         ******************************************************************************/

        //Based on the Platform Class, create the pipe.
        private static TpmPipe _pipe;

        //keep track of remote object creation
        static Dictionary<string, RemoteAccess> _remoteObjectStore = new Dictionary<string, RemoteAccess>();

        //keep track of remote channel creation
        private static TcpChannel _TcpChan;
        /*******************************************************************************
         * This object is created in the Host. We should make it as a remote object.   *
         * It has to inherit MarshalyByRefObject                                       *
         ******************************************************************************/
        private RemoteAccess()
        {
        }

        /// <summary>
        /// Only the first path in localDLLPath is used, and a null or empty array falls back to
        /// "tddl.dll". Every Tddli_ method dereferences _pipe, so this must have run successfully
        /// first.
        /// </summary>
        public void InitPipe(params string[] localDLLPath)
        {
            // Because _pipe is static, the first successful call decides the library for the whole
            // process, and later calls with another path change nothing. If GetPipe returned null,
            // _pipe stays null, and the next call tries again.
            if (_pipe == null)
            {
                Console.WriteLine("Trying to create pipe... \n");
                //now create a pipe based on the current platform
                if (localDLLPath == null || localDLLPath.Length == 0)
                    _pipe = TpmPipe.GetPipe(TpmPipe._PIPETYPE.BASIC, "tddl.dll", TpmRemotePipe.CURRENT_TIMEOUT);
                else
                    _pipe = TpmPipe.GetPipe(TpmPipe._PIPETYPE.BASIC, localDLLPath[0], TpmRemotePipe.CURRENT_TIMEOUT);

                if (_pipe != null)
                    Console.WriteLine("Pipe was created successfully... \n");
            }
        }

        /*******************************************************************************
         *  Get remote object using server ip and serverPort
         *  localDLLPath is used usually to point to the local build of Tddl which is then
         *  passed to the server app used by client
         *  Simple pipe is used by default
         ******************************************************************************/
        public static RemoteAccess GetRemoteObject(string ipAddr, string serverPort, bool openTDDConnection, params string[] localDLLPath)
        {
            // The channel is created only once per process. Every later call reuses it with the
            // timeout it was created with.
            if (_TcpChan == null)
            {
                // A channel already registered under the name "tcp" is removed first, because
                // registering a second channel with the same name makes RegisterChannel throw.
                IChannel ichannel = ChannelServices.GetChannel("tcp");
                if(ichannel!=null)
                    ChannelServices.UnregisterChannel(ichannel);

                // The timeout is taken from TpmRemotePipe.CURRENT_TIMEOUT once, when the channel
                // is built, so later changes to that value do not reach this channel.
                IDictionary channelprop = new Hashtable();
                channelprop.Add("timeout", (uint)TpmRemotePipe.CURRENT_TIMEOUT);

                _TcpChan = new TcpChannel(channelprop, null, null);
                ChannelServices.RegisterChannel(_TcpChan, false);
            }

            // The cache key is the host and port strings joined with no separator.
            string key = ipAddr + serverPort;

            // Only the first request for a key creates a proxy and runs setup. Later calls return
            // the cached proxy and ignore openTDDConnection and localDLLPath.
            if (!_remoteObjectStore.ContainsKey(key))
            {
                // Activator.GetObject only builds a proxy for the URL, so a host that cannot be
                // reached first shows up as an exception from the InitPipe call below.
                RemoteAccess remoteObject = (RemoteAccess)Activator.GetObject(typeof(RemoteAccess),
                                                      "tcp://" + ipAddr +":"+serverPort+ "/RemoteActivation");
                // This runs InitPipe on the host, so the path must be valid on the host machine,
                // not the client.
                remoteObject.InitPipe(localDLLPath);
                if (openTDDConnection)
                    remoteObject.Tddli_Open();
                // The proxy is stored only after InitPipe, and Tddli_Open if requested, returned
                // without throwing. A failure leaves nothing cached, so the next call starts over.
                _remoteObjectStore[key] = remoteObject;
            }
            return _remoteObjectStore[key];
        }

        /*******************************************************************************
         * This is what we call methods in the _pipe object that we get.               *
         ******************************************************************************/
        public uint Tddli_Open()
        {
            try
            {
                Console.WriteLine("Establishing connection to TDD... \n");
                // The return code is cast to the TDDL error enum only for printing, and the raw
                // uint is returned unchanged.
                uint iTddlReturnCode = _pipe.Open();
                Console.WriteLine("TDD Returncode from Open  = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// Closes the driver connection through the shared pipe. Because _pipe is static, this
        /// affects every client using this host.
        /// </summary>
        public uint Tddli_Close()
        {
            try
            {
                Console.WriteLine("Closing connection to TDD... \n");
                uint iTddlReturnCode = _pipe.Close();
                Console.WriteLine("TDD Returncode from Close = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }

        }

        /// <summary>
        /// received must be allocated by the caller and be at least as large as the length the pipe
        /// reports. receivedLen goes in with the buffer size the pipe is given and comes back with
        /// the number of bytes it filled.
        /// </summary>
        public uint Tddli_TransmitData(byte[] pTransmitBuf, ref byte[] received, ref uint receivedLen)
        {
            try
            {
                // The request header is decoded and logged before sending. A parse failure is only
                // logged and does not stop the transmit.
                OrdinalHeader(pTransmitBuf);
                Console.WriteLine("Transmiting to TDD : " + HexEncoding.ToString(pTransmitBuf) + " \n");
                uint iTddlReturnCode = _pipe.TransmitData(pTransmitBuf, (uint)pTransmitBuf.Length, received, ref receivedLen);
                Console.WriteLine("TDD Returncode from TransmitData = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                // The response header is decoded only on success, but the raw bytes below are
                // dumped for any return code.
                if (iTddlReturnCode == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
                {
                    Console.WriteLine("Response received: \n");
                    OrdinalHeader(received);
                }

                // Only the first receivedLen bytes are copied out, so the hex dump shows just the
                // valid part of the larger receive buffer.
                byte[] tempBuffer = new byte[receivedLen];
                Array.Copy(received, tempBuffer, receivedLen);
                Console.WriteLine("Response byte array : " + HexEncoding.ToString(tempBuffer) + " \n");
                // LastCommandDuration is read right after the transmit, so it reports this
                // command's time.
                Console.WriteLine("Done in " + CommandDurationFormated(_pipe.LastCommandDuration) + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// The returned status is printed as a driver status when TDDL_DRIVER_STATUS was requested,
        /// and as a device status for any other request type.
        /// </summary>
        public uint Tddli_GetStatus(uint ReqStatusType, out uint pStatus)
        {
            try
            {
                Console.WriteLine("TDD GetStatus  " + (TDDL_CONSTANT.STATUS_TYPE)ReqStatusType + " \n");

                uint iTddlReturnCode = _pipe.GetStatus(ReqStatusType, out pStatus);
                Console.WriteLine("TDD Returncode from GetStatus = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                if (iTddlReturnCode == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
                {
                    if (ReqStatusType == (uint)TDDL_CONSTANT.STATUS_TYPE.TDDL_DRIVER_STATUS)
                    {
                        Console.WriteLine("Status returned = " + (TDDL_CONSTANT.DRIVER_STATUS)pStatus);
                    }
                    else
                    {
                        Console.WriteLine("Status returned = " + (TDDL_CONSTANT.DEVICE_STATUS)pStatus);
                    }
                }
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }

        }

        /// <summary>
        /// Forwards a cancel of the last command to the pipe and returns its code unchanged.
        /// </summary>
        public uint Tddli_Cancel()
        {
            try
            {
                Console.WriteLine("Canceling last command to TDD...\n");
                uint iTddlReturnCode = _pipe.Cancel();
                Console.WriteLine("TDD Returncode from Cancel = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// The cap value is printed through the set-capability area enum, and the sub value is
        /// printed as a raw number.
        /// </summary>
        public uint Tddli_SetCapability(uint cap, uint sub, byte[] pSetCapBuf)
        {
            try
            {
                Console.WriteLine("TDD SetCapability : cap =  " + (TPM_CAPABILITY_AREA._TPM_SET_CAPABILITY_AREA)cap + " ,subcap = " + sub +
                                         ", setValue = " + HexEncoding.ToString(pSetCapBuf) + "\n");
                uint iTddlReturnCode = _pipe.SetCapability(cap, sub, pSetCapBuf);
                Console.WriteLine("TDD Returncode from SetCapability = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// On success the whole buffer is printed, not just the size bytes the pipe reported, so
        /// unused trailing bytes show in the log too.
        /// </summary>
        public uint Tddli_GetCapability(uint cap, uint sub, ref byte[] buffer, ref uint size)
        {
            try
            {
                Console.WriteLine("TDD GetCapability : cap =  " + (TPM_CAPABILITY_AREA._TPM_SET_CAPABILITY_AREA)cap + " ,subcap = " + sub +
                                         "\n");
                uint iTddlReturnCode = _pipe.GetCapability(cap, sub, buffer, ref size);
                Console.WriteLine("TDD Returncode from GetCapability = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                if (iTddlReturnCode == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
                    Console.WriteLine("Response received: \n" + HexEncoding.ToString(buffer));
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }

        }

        /// <summary>
        /// SendSaveStateCommand arrives as a byte and is turned into a bool, where 0 is false and
        /// any nonzero value is true. QuerySetNewTPMPowerState is passed in and returned by
        /// reference.
        /// </summary>
        public uint Tddli_SetPowerManagement(byte SendSaveStateCommand, ref uint QuerySetNewTPMPowerState)
        {
            try
            {
                Console.WriteLine("TDD SetPowerManagement : SendSaveStateCommand =  " + Convert.ToBoolean(SendSaveStateCommand) +
                    " ,QuerySetNewTPMPowerState = " + QuerySetNewTPMPowerState + "\n");
                uint iTddlReturnCode = _pipe.SetPowerManagement(Convert.ToBoolean(SendSaveStateCommand), ref QuerySetNewTPMPowerState);
                Console.WriteLine("TDD Returncode from SetPowerManagement = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                if (iTddlReturnCode == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
                {
                    Console.WriteLine("Response received: \n");
                    Console.WriteLine("QuerySetNewTPMPowerState = " + Common.ValueOutput(QuerySetNewTPMPowerState));
                }
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }

        }

        /// <summary>
        /// DriverManagesPowerStates is always assigned by the pipe call, but it is printed only
        /// when that call succeeds.
        /// </summary>
        public uint Tddli_PowerManagementControl(uint SendPowerManager, out uint DriverManagesPowerStates)
        {
            try
            {
                Console.WriteLine("TDD PowerManagementControl : SendPowerManager =  " + Common.ValueOutput(SendPowerManager) + "\n");
                uint iTddlReturnCode = _pipe.PowerManagementControl(SendPowerManager, out DriverManagesPowerStates);
                Console.WriteLine("TDD Returncode from PowerManagementControl = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                if (iTddlReturnCode == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
                {
                    Console.WriteLine("Response received: \n");
                    Console.WriteLine("DriverManagesPowerStates = " + Common.ValueOutput(DriverManagesPowerStates));
                }
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// Set the TDD locality.
        /// </summary>
        /// <param name="locality"></param>
        /// <returns></returns>
        public uint TDDL_SetLocality(uint locality)
        {
            // Forwards the locality to the pipe and, like the other driver calls, logs and
            // rethrows any exception.
            try
            {
                Console.WriteLine("TDD SetLocality : locality =  " + Common.ValueOutput(locality) + "\n");
                uint iTddlReturnCode = _pipe.SetLocality(locality);
                Console.WriteLine("TDD Return code from TDDL_SetLocality = " + (TDDL_ERROR._TDDL_ERROR)iTddlReturnCode + "\n");
                Console.WriteLine("------------------------------------------- \n");
                return iTddlReturnCode;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// The chosen command is started but not waited for, so the method returns while the host
        /// goes down. A type with no case below returns without starting anything.
        /// </summary>
        public void RemotePowerTransaction(TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE rType)
        {
            Process process = new Process();

            switch (rType)
            {
                case TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.RESTART:

                    // shutdown is run through cmd.exe with /c, which closes the shell after the
                    // command. -r restarts the machine, and -t 01 waits one second first.
                    process.StartInfo.FileName = "cmd.exe";
                    process.StartInfo.Arguments = "/c shutdown -r -t 01";
                    break;

                case TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.SHUTDOWN:

                    // SHUTDOWN, HIBERNATE and STANDBY all use psshutdown.exe with -t 2, and differ
                    // only in the extra flag.
                    process.StartInfo.FileName = "psshutdown.exe";
                    process.StartInfo.Arguments = "-t 2 ";
                    break;

                case TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.HIBERNATE:

                    process.StartInfo.FileName = "psshutdown.exe";
                    process.StartInfo.Arguments = "-t 2 -h";
                    break;
                case TPM_REMOTING_CONSTANT._POWER_TRANSACTION_TYPE.STANDBY:

                    process.StartInfo.FileName = "psshutdown.exe";
                    process.StartInfo.Arguments = "-t 2 -d";
                    break;
                default:
                    return;
            }

            process.Start();
        }

        public void BurnFlashImage(string imagePath)
        {
            Process process = new Process();
            // BurnAndVerify.exe gets the tool name fptw.exe twice, followed by the quoted image
            // path. The call blocks until that process exits.
            process.StartInfo = new ProcessStartInfo("BurnAndVerify.exe", "fptw.exe fptw.exe " + QuoteArgument(imagePath));
            process.Start();
            process.WaitForExit();
            //time to discharge, since we can't start verification immediately
            System.Threading.Thread.Sleep(2000);
        }

        public bool VerifyFlashImage(string imagePath)
        {
            // set up  a process
            Process process = new Process();
            // fprogw.exe is run with /v and the quoted image path. The result is judged only from
            // its printed text, not from its exit code.
            process.StartInfo.FileName = "fprogw.exe";
            process.StartInfo.Arguments = "/v " + QuoteArgument(imagePath);
            // Redirecting standard output needs UseShellExecute set to false. Reading the output
            // to the end before WaitForExit keeps the child from blocking on a full output pipe.
            process.StartInfo.RedirectStandardOutput = true;
            process.StartInfo.UseShellExecute = false;

            //start the process
            process.Start();
            //store the stdout in a string
            string result = process.StandardOutput.ReadToEnd();
            //wait until process exit
            process.WaitForExit();

            //look for string
            if (result.Contains("RESULT: The data is identical."))
                return true;
            else
                return false;
        }

        /// <summary>
        /// A null value becomes an empty string, and embedded double quotes are removed so the
        /// value stays one quoted argument. For example, ab"c becomes "abc".
        /// </summary>
        private static string QuoteArgument(string value)
        {
            return "\"" + (value ?? string.Empty).Replace("\"", string.Empty) + "\"";
        }

        /// <summary>
        /// Builds the text from the Hours, Minutes, Seconds and Milliseconds parts only, skipping
        /// zero parts. For example, 1 min 2.5 s gives "1min:2sec:500msec", 2 s gives "2sec:", and
        /// zero gives "0msec". Whole days are not included, because Hours holds only the hours
        /// part.
        /// </summary>
        public static string CommandDurationFormated(TimeSpan duration)
        {
            string command = string.Empty;

            if (duration.Hours != 0)
                command = command + duration.Hours + "hour:";
            if (duration.Minutes != 0)
                command = command + duration.Minutes + "min:";
            if (duration.Seconds != 0)
                command = command + duration.Seconds + "sec:";
            // The milliseconds part is also added when nothing else was, so a zero duration never
            // gives an empty string.
            if (duration.Milliseconds != 0 || command == string.Empty)
                command = command + duration.Milliseconds + "msec";

            return command;
        }

        /// <summary>
        /// Decodes the first 10 bytes of a command buffer for logging: a 2-byte tag, a 4-byte size
        /// and a 4-byte ordinal or return code, each passed through Swap after BinaryReader's
        /// little-endian read. A buffer that is too short or unreadable is logged and never throws
        /// to the caller.
        /// </summary>
        private static void OrdinalHeader(byte[] buffer)
        {
            try
            {
                
                MemoryStream memoryStream = new MemoryStream(buffer);
                //init a binary reader to get the array out
                BinaryReader binaryReader = new BinaryReader(memoryStream);
                string tag = Common.TpmTagOutput(Swap.SwapUnsignedInt16(binaryReader.ReadUInt16()));
                string size = Common.ValueOutput(Swap.SwapUnsignedInt32(binaryReader.ReadUInt32()));
                string code;
                // The third field is printed as an ordinal only when the formatted tag name
                // contains "RQU". Any other tag is read as a response, so the field is printed as
                // a return code.
                if (tag.Contains("RQU"))
                {
                    code = Common.OrdinalCmdOutput(Swap.SwapUnsignedInt32(binaryReader.ReadUInt32()));
                    Console.WriteLine("tag: " + tag + "\nsize: " + size + "\nordinal: " + code + "\n");
                }
                else
                {
                    code = Common.ReturnCodeOutput(Swap.SwapUnsignedInt32(binaryReader.ReadUInt32()));
                    Console.WriteLine("tag: " + tag + "\nsize: " + size + "\nreturn code: " + code + "\n");
                }
            }
            catch (Exception e)
            {
                // This catch ends the method, so a header that cannot be parsed never interrupts
                // the transmit that called it.
                Console.WriteLine("Unable to parse ordinal header.");
                Console.WriteLine("Buffer : "+HexEncoding.ToString(buffer));
                Console.WriteLine("Exception : " + e.Message);
            }
        }
        /// <summary>
        /// This method writes a Dword of data to the TPM
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Data"></param>
        public bool WriteDword(uint Address, uint Data)
        {
            try
            {
                // These register calls use IOfQV.GetInstance() rather than _pipe, so they do not
                // depend on InitPipe.
                bool bRet = TpmOrdinals.QV.IOfQV.GetInstance().WriteDword(Address, Data);
                Console.WriteLine("Write Dword to TPM:\n");
                // The X2 format gives at least two hex digits, so 0x1F prints as 1F and 0x100 as
                // 100.
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (bRet ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");
                return bRet;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// This method writes a Word of data to the TPM
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Data"></param>
        public bool WriteWord(uint Address, ushort Data)
        {
            try
            {
                bool bRet = TpmOrdinals.QV.IOfQV.GetInstance().WriteWord(Address, Data);
                Console.WriteLine("Write Word to TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (bRet ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");
                return bRet;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// This method writes a Byte of data to the TPM
        /// </summary>
        /// <param name="Address"></param>
        /// <param name="Data"></param>
        public bool WriteByte(uint Address, byte Data)
        {
            try
            {
                bool bRet = TpmOrdinals.QV.IOfQV.GetInstance().WriteByte(Address, Data);
                Console.WriteLine("Write Byte to TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("Status = " + (bRet ? "Success" : "Error"));
                Console.WriteLine("------------------------------------------- \n");
                return bRet;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// This method reads a Dword of data out of the TPM
        /// </summary>
        /// <param name="Address"></param>
        public uint ReadDword(uint Address)
        {
            try
            {
                // The value is returned as read. Failures surface only as exceptions, which are
                // logged and rethrown.
                uint Data = TpmOrdinals.QV.IOfQV.GetInstance().ReadDword(Address);
                Console.WriteLine("Read Dword from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return Data;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// This method reads a Word of data out of the TPM
        /// </summary>
        /// <param name="Address"></param>
        public ushort ReadWord(uint Address)
        {
            try
            {
                ushort Data = TpmOrdinals.QV.IOfQV.GetInstance().ReadWord(Address);
                Console.WriteLine("Read Word from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return Data;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }

        /// <summary>
        /// This method reads a Byte of data out of the TPM
        /// </summary>
        /// <param name="Address"></param>
        public byte ReadByte(uint Address)
        {
            try
            {
                byte Data = TpmOrdinals.QV.IOfQV.GetInstance().ReadByte(Address);
                Console.WriteLine("Read Byte from TPM:\n");
                Console.WriteLine("Address = " + Address.ToString("X2"));
                Console.WriteLine("Data = " + Data.ToString("X2"));
                Console.WriteLine("------------------------------------------- \n");
                return Data;
            }
            catch (Exception e)
            {
                Console.WriteLine("Exception : " + e.Message);
                throw (e);
            }
        }
   }
}

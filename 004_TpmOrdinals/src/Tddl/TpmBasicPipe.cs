using System;
namespace TpmOrdinals.Tddl
{
    #region Using Directives

    using System.ComponentModel;
    using System.IO;
    using System.Runtime.InteropServices;
    using DataEnum;

    #endregion

    /// <summary>
    /// Loads a TDDL driver library and forwards TPM calls to it.
    /// </summary>
    public class TpmBasicPipe : TpmPipe
    {
        /// <summary>
        /// Module handle from LoadLibrary. Every GetProcAddress lookup runs against it, and
        /// FreeLibrary releases it.
        /// </summary>
        private IntPtr _dll;
        /// <summary>
        /// DLL name initialized from the file name path.
        /// </summary>
        private string _dllName;

        #region delegate

        /// <summary>
        /// Initializes a new instance of the <see cref="TpmBasicPipe"/> class.
        /// </summary>
        /// <param name="dllPath">The DLL path.</param>
        /// <param name="shouldOpen">if set to <c>true</c> [should open].</param>
        public TpmBasicPipe(string dllPath, bool shouldOpen)
        {
            // Resolve the DLL path, preferring the copy in the system directory
            // step1: cut out the name of the dll file
            int lastSlashesPos = dllPath.LastIndexOfAny((new char[] { '\\', '/' }));

            // A path with no separator is taken whole as the file name.
            if (lastSlashesPos < 0)
            {
                lastSlashesPos = 0;
            }

            // The separator itself is kept: "lib\\tddl.dll" gives "\\tddl.dll", which is then
            // appended to SYSTEM32_PATH.
            string fileName = dllPath.Substring(lastSlashesPos);

            // step2: put the old file path into consideration and choose
            string absPath = DataEnum.TPM_CONSTANT.SYSTEM32_PATH + fileName;

            dllPath = File.Exists(absPath) ? absPath : dllPath;

            // step3: check file
            if (File.Exists(absPath))
            {
                // A copy under SYSTEM32_PATH always wins over the given path. The given path is
                // used only when no such copy exists, and then it must exist or construction
                // fails.
                dllPath = absPath;
            }
            else if (!File.Exists(dllPath))
            {
                // With no driver loaded there is nothing for the finalizer to close.
                GC.SuppressFinalize(this);
                throw new Exception(dllPath + " file not found");
            }

            this._dllName = dllPath;
            // Delegates must be loaded before Open, which calls the driver's Open export.
            this.loadDelegates(dllPath);
            if (shouldOpen)
            {
                this.Open();
            }
        }

        /// <summary>
        /// Always throws, wrapping the last Win32 error code and its system message in a plain
        /// Exception.
        /// </summary>
        public static void throwWin32Error()
        {
            int error = Marshal.GetLastWin32Error();
            Win32Exception w32ex = new Win32Exception(error);
            string message = w32ex.Message;
            string exceptionMessage = "Error while accessing TDDL driver. GetLastWin32Error returned " +
            error + ", Message is \"" + message + "\".";
            throw new Exception(exceptionMessage);
        }

        /// <summary>
        /// Get the Delegate From funcion pointer.
        /// </summary>
        /// <param name="prototype"></param>
        /// <param name="funcName"></param>
        /// <param name="failIfNotFound"></param>
        /// <returns></returns>
        private Delegate GetDelegate(Type prototype, string funcName, params bool[] failIfNotFound)
        {
            // Each export is tried as "TDDL_" first, then as "Tddli_"; the first match is used.
            var funcNames = new[] { "TDDL_" + funcName, "Tddli_" + funcName };
            var pDelegate = IntPtr.Zero;
            for (int i = 0; i < funcNames.Length; i++)
            {
                pDelegate = NativeMethods.GetProcAddress(_dll, funcNames[i]);

                // if not null, break and return this function pointer.
                if (pDelegate != IntPtr.Zero)
                {
                    break;
                }
            }

            if (pDelegate == IntPtr.Zero)
            {
                // Only an explicit false makes a missing export return null. Omitting the flag or
                // passing true throws.
                if ((failIfNotFound.Length > 0) && (!failIfNotFound[0]))
                {
                    return null;
                }

                // The message names only the "TDDL_" form, although both forms were tried.
                throw new Exception("Could not load " + funcNames[0] + " from " + _dllName);
            }
            
            // prototype must be a delegate type whose signature matches the native export.
            return Marshal.GetDelegateForFunctionPointer(pDelegate, prototype);
        }

        /// <summary>
        /// Finalizes an instance of the <see cref="TpmBasicPipe"/> class.
        /// </summary>
        ~TpmBasicPipe()
        {
            // On the finalizer path disposing is false, so the library is also freed.
            Dispose(false);
        }

        /// <summary>
        /// Correlated to ~TpmBasicPipe. Deallocates the object.
        /// </summary>
        public override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        public void Dispose(bool disposing)
        {
            // Close is called when the driver's Close export was loaded. FreeLibrary runs on every
            // path once the library was loaded.
            if (_tddl_Close != null)
            {
                Close();
            }
            if (_dll != IntPtr.Zero)
            {
                NativeMethods.FreeLibrary(_dll);
            }
        }

        #region DELEGATES

        /// <summary>
        /// Every entry point is declared Cdecl. This must match the driver's exports, or the stack
        /// is unbalanced on each call.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint TDDL_SetLocality(uint locality);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_Cancel();

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_Close();

        /// <summary>
        /// size is passed by reference so the driver can report a length back.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_GetCapability(uint cap, uint sub, byte[] buffer, ref uint size);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_GetStatus(uint ReqStatusType, out uint pStatus);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_Open();

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_PowerManagementControl(uint SendPowerManager, out uint DriverManagesPowerStates);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_SetCapability(uint cap, uint sub, byte[] pSetCapBuf, uint SetCapBufLen);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint Tddli_SetPowerManagement(byte SendSaveStateCommand, ref uint QuerySetNewTPMPowerState);

        /// <summary>
        /// Takes raw pointers, so callers must keep both buffers pinned for the whole call.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        unsafe public delegate uint Tddli_TransmitData(byte* inBytes, uint inCount, byte* outBytes, uint* outCount);

        #endregion
        /// <summary>
        /// These are required exports. GetDelegate throws if any is missing, so after construction
        /// these fields are never null.
        /// </summary>
        protected Tddli_Open _tddl_Open;
        protected Tddli_Close _tddl_Close;
        protected Tddli_TransmitData _tddl_TransmitData;
        protected Tddli_GetStatus _tddl_GetStatus;
        protected Tddli_Cancel _tddl_Cancel;
        /// <summary>
        /// The _tddl_ set capability
        /// </summary>
        protected Tddli_SetCapability _tddl_SetCapability;
        /// <summary>
        /// The _tddl_ get capability
        /// </summary>
        protected Tddli_GetCapability _tddl_GetCapability;
        /// <summary>
        /// The _tddl_ set power management
        /// </summary>
        protected Tddli_SetPowerManagement _tddl_SetPowerManagement;
        /// <summary>
        /// The _tddl_ power management control
        /// </summary>
        protected Tddli_PowerManagementControl _tddl_PowerManagementControl;
        /// <summary>
        /// The _tddl_ set locality
        /// </summary>
        protected TDDL_SetLocality _tddl_SetLocality;

        #endregion

        /// <summary>
        /// Gets the platform independent error code.
        /// </summary>
        /// <param name="driverCode">The code returned by the driver.</param>
        /// <returns></returns>
        private uint GetPlatformIndependentErrorCode(uint driverCode)
        {
            // Keeps only the low 16 bits of the driver's code; for example, 0x12340005 becomes
            // 0x0005.
            return driverCode & 0xFFFF;
        }

        /// <summary>
        /// Loads the delegates.
        /// </summary>
        /// <param name="dllPath">The DLL path.</param>
        private void loadDelegates(string dllPath)
        {
            // A failed load returns IntPtr.Zero and stops construction here, before any lookup.
            this._dll = NativeMethods.LoadLibrary(dllPath);

            if (this._dll == IntPtr.Zero)
            {
                throw new Exception("Cannot open DLL "+ dllPath);
            }

            this._tddl_Open = (Tddli_Open)this.GetDelegate(typeof(Tddli_Open), "Open");
            this._tddl_Close = (Tddli_Close)this.GetDelegate(typeof(Tddli_Close), "Close");
            this._tddl_TransmitData = (Tddli_TransmitData)this.GetDelegate(typeof(Tddli_TransmitData), "TransmitData");
            this._tddl_GetStatus = (Tddli_GetStatus)this.GetDelegate(typeof(Tddli_GetStatus), "GetStatus");
            this._tddl_Cancel = (Tddli_Cancel)this.GetDelegate(typeof(Tddli_Cancel), "Cancel");
            this._tddl_SetCapability = (Tddli_SetCapability)this.GetDelegate(typeof(Tddli_SetCapability), "SetCapability");
            this._tddl_GetCapability = (Tddli_GetCapability)this.GetDelegate(typeof(Tddli_GetCapability), "GetCapability");
            // These are optional exports, looked up with false. Each field is null when the driver
            // lacks the function.
            this._tddl_SetPowerManagement = (Tddli_SetPowerManagement)this.GetDelegate(typeof(Tddli_SetPowerManagement), "SetPowerManagement", false);
            this._tddl_PowerManagementControl = (Tddli_PowerManagementControl)this.GetDelegate(typeof(Tddli_PowerManagementControl), "PowerManagementControl", false);
            this._tddl_SetLocality = (TDDL_SetLocality)this.GetDelegate(typeof(TDDL_SetLocality), "SetLocality", false);
        }

        /// <summary>
        /// Opens this instance.
        /// </summary>
        /// <returns></returns>
        public override uint Open()
        {
            return GetPlatformIndependentErrorCode(_tddl_Open());
        }

        /// <summary>
        /// Closes this instance.
        /// </summary>
        /// <returns></returns>
        public override uint Close()
        {
            return GetPlatformIndependentErrorCode(_tddl_Close());
        }

        /// <summary>
        /// Cancels this instance.
        /// </summary>
        /// <returns></returns>
        public override uint Cancel()
        {
            return GetPlatformIndependentErrorCode(_tddl_Cancel());
        }

        /// <summary>
        /// Gets the status.
        /// </summary>
        /// <param name="ReqStatusType">Type of the req status.</param>
        /// <param name="punStatus">The pun status.</param>
        /// <returns></returns>
        public override uint GetStatus(uint ReqStatusType, out uint punStatus)
        {
            return GetPlatformIndependentErrorCode(_tddl_GetStatus(ReqStatusType, out punStatus));
        }

        /// <summary>
        /// Sets the power management.
        /// </summary>
        /// <param name="SendSaveStateCommand">if set to <c>true</c> [send save state command].</param>
        /// <param name="pQuerySetNewTPMPowerState">the pQuerySet new TPM power state.</param>
        /// <returns></returns>
        public unsafe override uint SetPowerManagement(bool SendSaveStateCommand, ref uint pQuerySetNewTPMPowerState)
        {
            // The native function takes a byte, so the bool is sent as 1 or 0. Precondition: the
            // driver exports SetPowerManagement, because the optional lookup may have left the
            // delegate null.
            return GetPlatformIndependentErrorCode(_tddl_SetPowerManagement(SendSaveStateCommand ? (byte)1 : (byte)0, ref pQuerySetNewTPMPowerState));
        }

        /// <summary>
        /// Powers the management control.
        /// </summary>
        /// <param name="SetPowerManager">The set power manager.</param>
        /// <param name="pDriverManagesPowerStates">if set to <c>true</c> [p driver manages power states].</param>
        /// <returns></returns>
        public unsafe override uint PowerManagementControl(uint SetPowerManager, out uint pDriverManagesPowerStates)
        {
            // Precondition: the driver exports PowerManagementControl. IsVersion12 reports whether
            // it was found.
            return GetPlatformIndependentErrorCode(_tddl_PowerManagementControl(SetPowerManager, out pDriverManagesPowerStates));
        }

        /// <summary>
        /// Sets the locality.
        /// </summary>
        /// <param name="locality">The locality.</param>
        /// <returns></returns>
        public override uint SetLocality(uint locality)
        {
            if (_tddl_SetLocality == null)
            {
                throw new Exception("SetLocality is not implemented in this TDDL");
            }

            // Unlike the other calls, the driver's code is returned without masking to 16 bits.
            return _tddl_SetLocality(locality);
        }

        /// <summary>
        /// Gets a value indicating whether this instance is version12.
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is version12; otherwise, <c>false</c>.
        /// </value>
        public bool IsVersion12
        {
            // True only when the optional PowerManagementControl export was found.
            get { return !(_tddl_PowerManagementControl == null); }
        }

        /// <summary>
        /// Transmits the data.
        /// </summary>
        /// <returns></returns>
        unsafe public override Tddli_TransmitData GetDelegateForTransmitData()
        {
            // Returns the masking wrapper rather than the raw driver delegate, so callers also get
            // 16-bit codes.
            return TransmitDataDelegate;
        }

        /// <summary>
        /// Transmits the data delegate.
        /// </summary>
        /// <param name="inBytes">The in bytes.</param>
        /// <param name="inCount">The in count.</param>
        /// <param name="outBytes">The out bytes.</param>
        /// <param name="outCount">The out count.</param>
        /// <returns></returns>
        unsafe uint TransmitDataDelegate(byte* inBytes, uint inCount, byte* outBytes, uint* outCount)
        {
            return GetPlatformIndependentErrorCode(_tddl_TransmitData(inBytes, inCount, outBytes, outCount));
        }

        /// <summary>
        /// Internals the transmit data.
        /// </summary>
        /// <param name="pTransmitBuf">The p transmit buf.</param>
        /// <param name="TransmitBufLen">The transmit buf len.</param>
        /// <param name="received">The received.</param>
        /// <param name="receivedLen">The received len.</param>
        /// <returns></returns>
        protected unsafe override uint InternalTransmitData(byte[] pTransmitBuf, uint TransmitBufLen, byte[] received, ref uint receivedLen)
        {
            uint rc;
            // fixed pins both arrays so the GC cannot move them during the native call. A null or
            // empty array is pinned as a null pointer.
            fixed (byte* pInData = pTransmitBuf, pOutData = received)
            {
                // On input, outLen is the capacity the driver may fill, taken from receivedLen, so
                // receivedLen must not exceed received.Length.
                uint outLen = receivedLen;
                rc = GetPlatformIndependentErrorCode(_tddl_TransmitData(pInData, TransmitBufLen, pOutData, &outLen));
                // After the call, outLen holds the byte count the driver reports, and it is copied
                // back to the caller.
                receivedLen = outLen;
            }
            return rc;
        }

        /// <summary>
        /// Sets the capability.
        /// </summary>
        /// <param name="CapArea">The cap area.</param>
        /// <param name="SubCap">The sub cap.</param>
        /// <param name="pSetCapBuf">The p set cap buf.</param>
        /// <returns></returns>
        public override uint SetCapability(uint CapArea, uint SubCap, byte[] pSetCapBuf)
        {
            // pSetCapBuf must not be null, because its Length is passed as the buffer size.
            return GetPlatformIndependentErrorCode(_tddl_SetCapability(CapArea, SubCap, pSetCapBuf, (uint)pSetCapBuf.Length));
        }

        /// <summary>
        /// Gets the capability.
        /// </summary>
        /// <param name="CapArea">The cap area.</param>
        /// <param name="SubCap">The sub cap.</param>
        /// <param name="pCapBuf">The p cap buf.</param>
        /// <param name="pCapBufLen">Length of the p cap buf.</param>
        /// <returns></returns>
        public override uint GetCapability(uint CapArea, uint SubCap, byte[] pCapBuf, ref uint pCapBufLen)
        {
            return GetPlatformIndependentErrorCode(_tddl_GetCapability(CapArea, SubCap, pCapBuf, ref pCapBufLen));
        }
    }
}

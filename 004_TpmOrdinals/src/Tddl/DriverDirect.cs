using System;
using System.Runtime.InteropServices;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Security.Cryptography;

namespace TpmOrdinals.Tddl
{
    /// <summary>
    /// Driver direct interface
    /// used for sending ordinals
    /// and other communication with the
    /// TPM device.
    /// </summary>	
    public class DriverDirectSingleton : MarshalByRefObject, IDisposable
    {
        /// <summary>
        /// OpenNamed returns this value when the native call throws, and DriverDirect uses it to
        /// mark that no connection is open.
        /// </summary>
        public const uint INVALID_HANDLE = 0xffffffff;
        /// <summary>
        /// Returns a RemoteObject of DriverDirectSingleton type to the
        /// requesting site.
        /// </summary>
        /// <param name="ipAddr">
        ///     If the ipAddr is null, then the connection is not intended to be
        ///     remote: this methods returns a local connection.
        ///     Note that only one local instance is ever open.
        ///     
        /// </param>
        /// <param name="serverPort"> serverPort must be in the range 1024-65535</param>
        /// <returns></returns>
        public static DriverDirectSingleton GetRemoteObject(String ipAddr, int serverPort)
        {
            // A null address selects the local path. A new instance loads the driver DLL in this
            // process and is kept in _localSingleton, and serverPort is ignored.
            if (ipAddr == null)
            {
                _localSingleton = new DriverDirectSingleton();
                return _localSingleton;
            }
            // The existing "tcp" channel is removed first because .NET Remoting throws when a
            // second channel with the same name is registered.
            if (ChannelServices.GetChannel("tcp") != null)
            {
                ChannelServices.UnregisterChannel(ChannelServices.GetChannel("tcp"));
            }
            ChannelServices.RegisterChannel(new TcpChannel(), false);
            // Activator.GetObject only builds a proxy and does not contact the server. The URI
            // must match the name the server registered, "RemoteDirectDriver".
            return (DriverDirectSingleton)Activator.GetObject(
                typeof(DriverDirectSingleton),
                "tcp://" + ipAddr + ":" + serverPort + "/RemoteDirectDriver");
        }


        /// <summary>
        /// The interface DLL
        /// </summary>
        private const string DRIVER_DLL = "DriverDirect.dll";
        private static DriverDirectSingleton _localSingleton = null;

        private IntPtr _dll = IntPtr.Zero;

        protected P_Open _open = null;
        protected P_OpenNamed _openNamed = null;
        protected P_Close _close = null;
        protected P_sendOrd _sendOrd = null;
        protected P_cancel _cancel = null;

        /// <summary>
        /// These delegates must use Cdecl to match the DLL exports; a different calling convention
        /// corrupts the native stack on return.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public unsafe delegate uint P_sendOrd(uint conHandle, void* ordinal, uint ordinalLen, void* outBuf, uint outbufLen);


        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public unsafe delegate uint P_OpenNamed(char* filename);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint P_Open();

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate uint P_Close(uint conHandle);

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate bool P_cancel(uint conHandle);

        public DriverDirectSingleton()
        {
            loadDelegates(DRIVER_DLL);
        }

        /// <summary>
        /// Loads the DLL and resolves its exports. Any export that cannot be found throws, so the
        /// DLL must provide Open, OpenNamed, Close, sendOrd and cancel.
        /// </summary>
        private void loadDelegates(string dllPath)
        {
            // This guard applies per instance; it stops the same object from loading the library
            // twice.
            if (_dll != IntPtr.Zero)
                throw new Exception("Should not instantiate more than one instance of DriverDirectSingleton");

            _dll = NativeMethods.LoadLibrary(dllPath);
            if (_dll == IntPtr.Zero)
            {
                throw new Exception(
                    "Cannot open DLL " + dllPath + ": " +
                    NativeMethods.GetLastError());
            }
            _open = (P_Open)GetDelegate(typeof(P_Open), "Open");
            _openNamed = (P_OpenNamed)GetDelegate(typeof(P_OpenNamed), "OpenNamed");
            _close = (P_Close)GetDelegate(typeof(P_Close), "Close");
            _sendOrd = (P_sendOrd)GetDelegate(typeof(P_sendOrd), "sendOrd");
            _cancel = (P_cancel)GetDelegate(typeof(P_cancel), "cancel");


        }

        /// <summary>
        /// Fails with the Win32 error code instead of returning null, so a delegate field is never
        /// left unset after a missing export.
        /// </summary>
        private Delegate GetDelegate(Type prototype, string funcName)
        {
            IntPtr funcPointer = NativeMethods.GetProcAddress(_dll, funcName);
            if (funcPointer == IntPtr.Zero)
            {
                throw new Exception("Could not load " + funcName + ": " +
                    NativeMethods.GetLastError());
            }
            return Marshal.GetDelegateForFunctionPointer(
                funcPointer, prototype);
        }

        // open connection to specific driver
        public unsafe uint OpenNamed(String filename)
        {
            // The name is passed to the driver as an ANSI string in unmanaged memory. Any
            // exception is mapped to INVALID_HANDLE, so callers only need to check the returned
            // handle.
            try {
                IntPtr cstr = Marshal.StringToHGlobalAnsi(filename);
                return _openNamed((char*)cstr.ToPointer());
            }
            catch (Exception ex) {
                return INVALID_HANDLE;
            }
            
        }
        
        // close the connection
        public uint Close(uint handle)
        {
            return _close(handle);
        }

        /// <summary>
        /// Sends an ordinal on an open connection. The reply is written into output and handed back
        /// through response too, as a remote caller gets its arrays by value. Returns the number of
        /// valid bytes in the reply.
        /// </summary>
        public unsafe uint sendOrd(uint handle, Byte[] input, Byte[] output, out Byte[] response)
        {
            response = output;
            fixed (byte* pIn = input, pOut = output)
            {
                return _sendOrd(handle, pIn, (uint)input.Length, pOut, (uint)output.Length);
            }
        }

        //stop actions
        public bool cancel(uint handle)
        {
            return _cancel(handle);
        }

        /// <summary>
        /// The finalizer calls Dispose so the library is released even when Dispose is never
        /// called.
        /// </summary>
        ~DriverDirectSingleton()
        {
            Dispose();
        }

        /// <summary>
        /// Close the DLL connection in managed code.
        /// </summary>
        public void Dispose()
        {
            if (_dll != IntPtr.Zero)
            {
                NativeMethods.FreeLibrary(_dll);
            }
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Wrapper of Markedless Driver 
    /// </summary>
    public class DriverDirect : IDisposable
    {

        /// <summary>
        /// There are two channels to the TPM: two file names.
        /// DriverDirectSingleton allows multiple channels by multiplexing
        /// a handle to the backbone DriverDirectSingleton (passed as filename)
        /// This wrapper supports connections to either channels. 
        /// </summary>
        public enum DRIVER_INTERFACE
        {
            /// <summary>
            /// NONE has no file name; FilenameFromInterface returns null for it.
            /// </summary>
            NONE,
            TDDL,
            PRIVACY_ICON,
            FIRMWARE_UPDATE
        }
        /// <summary>
        /// Privacy Icon device interface DevInterface
        /// </summary>
        public const String FILENAME_PRIVACY_ICON = @"\PI";

        /// <summary>
        /// Firmware update device
        /// </summary>
        public const String FILENAME_FIRMWARE_UPDATE = @"\FW";

        /// <summary>
        /// NONE and any value outside the enum give null. TDDL gives FILENAME_TDDL, the same name
        /// the parameterless Open() uses.
        /// </summary>
        public static String FilenameFromInterface(DRIVER_INTERFACE i)
        {
            switch (i)
            {
                case DRIVER_INTERFACE.FIRMWARE_UPDATE: return FILENAME_FIRMWARE_UPDATE;
                case DRIVER_INTERFACE.PRIVACY_ICON: return FILENAME_PRIVACY_ICON;
                case DRIVER_INTERFACE.TDDL: return FILENAME_TDDL;
                case DRIVER_INTERFACE.NONE: default: return null;
            }
        }

        /// <summary>
        /// Device Handle
        /// </summary>
        protected uint _handle = DriverDirectSingleton.INVALID_HANDLE;

        /// <summary>
        /// DriverDirectSingleton is a singleton object as access to
        /// the unmanaged drivers is centralized (as one may try opening more than 
        /// one channels to the drivers)
        /// </summary>
        private static DriverDirectSingleton _dd = null;

        /// <summary>
        /// The parameterless Open() passes this name.
        /// </summary>
        public const String FILENAME_TDDL = "";

        /// <summary>
        /// Create the driver object: the driver fetches the
        /// actual functions from the DLLs.
        /// Optional parameter passed in are for remote connection (typically
        /// to the firmware).
        /// </summary>
        /// <param name="addr">Remote IP Address is null for local connection</param>
        /// <param name="port">Remove port number between 1024-65535</param>
        public DriverDirect(String addr, int port)
        {
            // _dd is static, so only the first DriverDirect chooses between local and remote.
            // Later instances ignore addr and port and share that connection object.
            if (_dd == null)
            {
                _dd=DriverDirectSingleton.GetRemoteObject(addr, port);
            }
        }

        /// <summary>
        /// Same as the above, but defaults to local connection.
        /// </summary>
        public DriverDirect()
            : this(null, 0)
        {
        }
        /// <summary>
        /// Open a connection to the TPM device driver.
        /// </summary>
        /// <returns>true if open, false if cannot</returns>
        public bool Open()
        {
            return Open(FILENAME_TDDL);
        }

        public bool Open(String filename)
        {
            // Success is judged only by the handle being different from INVALID_HANDLE.
            _handle = _dd.OpenNamed(filename);
            return (_handle != DriverDirectSingleton.INVALID_HANDLE);
        }

        /// <summary>
        /// Send Ordinal
        /// </summary>
        /// <param name="input">The byte array of the ordinal to send</param>
        /// <returns>The byte array of the ordinal returned by the TPM</returns>
        public Byte[] sendOrd(Byte[] input)
        {
            // Allocate large buffer (the method call will remember the size written
            // in this buffer)
            Byte[] output = new Byte[16384];
            // The reply is trimmed to the returned length; for example, a 10-byte reply gives a
            // 10-byte array taken from the 16384-byte buffer.
            uint outputLen = sendOrd(input, ref output);
            // Then resize the buffer down to the right size.
            Byte[] actualResponse = new Byte[outputLen];
            Array.Copy(output, actualResponse, outputLen);
            return actualResponse;
        }

        /// <summary>
        /// For legacey reasons, this method takes the lower-level pointer style
        /// arguments.
        /// </summary>
        public uint sendOrd(Byte[] input, ref Byte[] output)
        {
            // No call reaches the driver until Open has stored a valid handle.
            if (_handle == DriverDirectSingleton.INVALID_HANDLE)
                throw new Exception("Cannot send: no connection was opened");

            // Use exposed marshalling to send = always returns the whole buffer
            // 
            // We copy the buffer back to the users call on the array.
            Byte[] _output;
            // The caller's variable is pointed at the array returned through the out parameter.
            // The return value is the number of valid bytes in that array.
            uint lenOutput = _dd.sendOrd(_handle, input, output, out _output);
            output = _output;
            return lenOutput;
        }

        /// <summary>
        /// Close the driver.
        /// </summary>
        /// <returns></returns>
        public uint Close()
        {
            if (_handle == DriverDirectSingleton.INVALID_HANDLE)
                throw new Exception("Cannot send: no connection was opened");

            // always close the device even if it does not return successfully
            // it may the the device has closed down without notifying us (we can't
            // really tell anyway).
            uint ret = _dd.Close(_handle);
            // The handle is cleared only on SUCCESS. After a failed close the handle stays set, so
            // Dispose calls Close again.
            if (ret == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
            {
                _handle = DriverDirectSingleton.INVALID_HANDLE;
            }
            return ret;
        }

        //stop actions
        public bool cancel()
        {
            // Like sendOrd, this requires an open handle and throws otherwise.
            if (_handle == DriverDirectSingleton.INVALID_HANDLE)
                throw new Exception("Cannot cancel: no connection was opened");

            return _dd.cancel(_handle);
        }

        /// <summary>
        /// Calls Close only while a handle is open, so disposing an object that was never opened
        /// does not throw.
        /// </summary>
        public void Dispose()
        {
            if (_handle != DriverDirectSingleton.INVALID_HANDLE)
                Close();
        }

        ~DriverDirect()
        {
            // At shutdown a remote driver's proxy no longer works: a call through it throws and ends
            // the process with an error.
            if (!Environment.HasShutdownStarted)
                Dispose();
        }
    }
}

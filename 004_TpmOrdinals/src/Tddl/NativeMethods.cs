/*
 * Declares P/Invoke entry points into kernel32.dll for loading a DLL, finding an exported function
 * by name, unloading the DLL and reading the last Win32 error code.
 */
using System;
using System.Runtime.InteropServices;

using TpmOrdinals.Utils;

namespace TpmOrdinals.Tddl
{
    static class NativeMethods
    {
        [DllImport("kernel32.dll")]
        public static extern IntPtr LoadLibrary(string dllToLoad);

        [DllImport("kernel32.dll")]
        public static extern IntPtr GetProcAddress(IntPtr hModule, string procedureName);

        [DllImport("kernel32.dll")]
        public static extern bool FreeLibrary(IntPtr hModule);

        [DllImport("kernel32.dll")]
        public static extern UInt32 GetLastError();
    }
}

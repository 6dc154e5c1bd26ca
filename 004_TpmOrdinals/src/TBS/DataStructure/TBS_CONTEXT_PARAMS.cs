/*
 * Holds a single 32-bit version number, exposed through a read-write property.
 */
namespace TpmOrdinals.TBS.DataStructure
{
    using System;
    using System.Runtime.ConstrainedExecution;
    using Microsoft.Win32.SafeHandles;
    using TpmOrdinals.TBS.DataType;

    public struct TBS_CONTEXT_PARAMS
    {
        /// <summary>
        /// As a struct field, this starts at 0 when the struct is default-initialised.
        /// </summary>
        private UInt32 _version;

        #region getter_setter

        public UInt32 Version
        {
            get { return this._version; }
            set { this._version = value; }
        }
        #endregion
    }
}

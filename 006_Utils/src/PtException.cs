using System;

namespace Utils
{
    /// <summary>
    /// PtException is a base class for PtTestPlugInExceptions and 
    /// PtCoreExecutionEngineExceptions
    /// </summary>
    public class PtException : Exception
    {
        /// <summary>
        /// Error code indicating else error
        /// </summary>
        public const uint PTEXC_STATUS_INTERNAL_ERROR = 0x00000001;

        /// <summary>
        /// Error code indicating a PT Status Error
        /// </summary>
        public const bool PTEXC_IS_PT_STATUS = true;

        /// <summary>
        /// Error code indicating that the error code was not a PT status
        /// </summary>
        public const bool PTEXC_IS_NOT_PT_STATUS = false;
        
        /// <summary>
        /// Private attribute that stores the error code
        /// </summary>
        private uint _errorCode; 

        /// <summary>
        /// Private attribute that stores whether it is a PT status
        /// </summary>
        private bool _isPtStatus;

        /// <summary>
        /// Constructor to assign values to the private attributes
        /// </summary>
        public PtException(bool isPtStatus, uint status, string message)
            : base(message)
        {
            // The error code and the PT-status flag are stored exactly as supplied.
            _errorCode = status;
            _isPtStatus = isPtStatus;
        }

        /// <summary>
        /// Constructor to assign values to the private attributes
        /// </summary>
        public PtException(Exception e)
            : base(e.Message)
        {
            // Wrapping an exception keeps only its message and not the inner exception or its
            // stack trace. It is always reported as an internal PT-status error.
            _errorCode = PTEXC_STATUS_INTERNAL_ERROR;
            _isPtStatus = true;
        }

        /// <summary>
        /// Constructor to assign values to the private attributes
        /// </summary>
        public PtException(string message)
            : base(message)
        {
            // A message-only exception gets the same internal error code and PT-status flag as a
            // wrapped exception.
            _errorCode = PTEXC_STATUS_INTERNAL_ERROR;
            _isPtStatus = true;
        }

        /// <summary>
        /// Method to return the error code attribute
        /// </summary>
        /// <returns>Returns the error code</returns>
        public uint ErrorCode
        {
            get { return _errorCode; }
        }

        /// <summary>
        /// Method to return the _isPtStatus attribute
        /// </summary>
        /// <returns>Returns the _isPtStatus</returns>
        public bool isPtStatus
        {
            get { return _isPtStatus; }
        }
    }
}

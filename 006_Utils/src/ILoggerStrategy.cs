namespace Utils
{
    /// <summary>
    /// Logging backend for test runs; format methods take string.Format-style arguments.
    /// </summary>
    public interface ILoggerStrategy
    {
        /// <summary>
        ///  adds information message to log.
        /// </summary>
        void LogMessage(string msg, Message.Severity severity);
        /// <summary>
        /// Adds a status code to a message for failures that carry one.
        /// </summary>
        void LogMessage(string msg, Message.Severity severity, StatusCodes._PT_STATUS errorcode);
        /// <summary>
        /// Colour is part of the message itself, separate from the console colour options below.
        /// </summary>
        void LogColoredMessage(string msg, Logger.MessageColor color, Message.Severity severity);
        /// <summary>
        /// Adds failure message to log.
        /// </summary>
        void AddFailureMessage(string format, params object[] param);
        /// <summary>
        /// Adds exception message to log.
        /// </summary>
        void AddExceptionMessage(string format, params object[] param);
        /// <summary>
        /// Adds warning message to log.
        /// </summary>
        void AddWarningMessage(string format, params object[] param);
        /// <summary>
        /// Adds information message to log.
        /// </summary>
        void AddInfoMessage(string format, params object[] param);
        /// <summary>
        /// Adds Colored Information message to log.
        /// </summary>
        void AddColoredInfoMessage(Logger.MessageColor color, string format, params object[] param);
        /// <summary>
         /// Analyzes the test result.
         /// </summary>
        void Analyze();

        /// <summary>
        /// Test title, result and description feed the test report.
        /// </summary>
        string testTitle
        {
            get;
            set;
        }

        string testResult
        {
            get;
            set;
        }

        string testDescription
        {
            get;
            set;
        }

        /// <summary>
        /// Read-only, so callers cannot move the log file.
        /// </summary>
        string fileName
        {
            get;
        }

        /// <summary>
        /// Debug flags and verbose level decide how much detail reaches the output.
        /// </summary>
        bool debugMode
        {
            get;
            set;
        }

        bool debugColorMode
        {
            get;
            set;
        }

        Logger.DebugVerboseModeEnum debugVerboseMode
        {
            get;
            set;
        }

        /// <summary>
        /// Holds the current display state as text for the report.
        /// </summary>
        string displayState
        {
            get;
            set;
        }
    }
}

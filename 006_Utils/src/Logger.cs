namespace Utils
{
    /// <summary>
    /// The logger every part writes through: a singleton that hands each message to the format
    /// logger SetFormat picks, a text file (ConcreteTextLogger, the start) or an HTML page
    /// (ConcreteHTMLLogger), written in the current folder.
    /// </summary>
    [ThreadManager.ThreadSafeAttribute(ThreadManager.AllowedUsage.MethodSafe)]
    public class Logger
    {
        /// <summary>
        /// NONE is concise, VERBOSE medium, VERBOSEALL verbose (see ConcreteTextLogger).
        /// </summary>
        public enum DebugVerboseModeEnum
        {
            NONE,
            VERBOSE,
            VERBOSEALL
        }

        public enum MessageColor
        {
            CYAN
        }

        public enum LogFormatEnum
        {
            TEXT,
            HTML
        }

        private ILoggerStrategy _formatLogger = new ConcreteTextLogger();

        private bool _enabled = true;

        private Logger()
        {
        }

        public static Logger GetInstance()
        {
            return Singleton<Logger>.GetInstance(() => new Logger());
        }

        /// <summary>
        /// Starts a new log file in the given format; title, description and verbose mode carry
        /// over, the messages and counts start again.
        /// </summary>
        public void SetFormat(LogFormatEnum format)
        {
            ILoggerStrategy formatLogger = (format == LogFormatEnum.HTML) ?
                (ILoggerStrategy)new ConcreteHTMLLogger() : new ConcreteTextLogger();
            formatLogger.testTitle = _formatLogger.testTitle;
            formatLogger.testDescription = _formatLogger.testDescription;
            formatLogger.debugVerboseMode = _formatLogger.debugVerboseMode;
            _formatLogger = formatLogger;
        }

        /// <summary>
        /// While disabled, messages are dropped: not written and not counted.
        /// </summary>
        public void EnableLogger(bool enable)
        {
            _enabled = enable;
        }

        public DebugVerboseModeEnum debugVerboseMode
        {
            get { return _formatLogger.debugVerboseMode; }
            set { _formatLogger.debugVerboseMode = value; }
        }

        public string testTitle
        {
            get { return _formatLogger.testTitle; }
            set { _formatLogger.testTitle = value; }
        }

        public string testDescription
        {
            get { return _formatLogger.testDescription; }
            set { _formatLogger.testDescription = value; }
        }

        public void LogMessage(string msg, Message.Severity severity)
        {
            if (_enabled) _formatLogger.LogMessage(msg, severity);
        }

        public void LogMessage(string msg, Message.Severity severity, StatusCodes._PT_STATUS errorcode)
        {
            if (_enabled) _formatLogger.LogMessage(msg, severity, errorcode);
        }

        public void LogColoredMessage(string msg, MessageColor color, Message.Severity severity)
        {
            if (_enabled) _formatLogger.LogColoredMessage(msg, color, severity);
        }

        public void AddFailureMessage(string format, params object[] param)
        {
            if (_enabled) _formatLogger.AddFailureMessage(format, param);
        }

        public void AddExceptionMessage(string format, params object[] param)
        {
            if (_enabled) _formatLogger.AddExceptionMessage(format, param);
        }

        public void AddWarningMessage(string format, params object[] param)
        {
            if (_enabled) _formatLogger.AddWarningMessage(format, param);
        }

        public void AddInfoMessage(string format, params object[] param)
        {
            if (_enabled) _formatLogger.AddInfoMessage(format, param);
        }

        public void AddColoredInfoMessage(MessageColor color, string format, params object[] param)
        {
            if (_enabled) _formatLogger.AddColoredInfoMessage(color, format, param);
        }
    }
}

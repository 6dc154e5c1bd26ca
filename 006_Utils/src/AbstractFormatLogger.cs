using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

namespace Utils
{
    /// <summary>
    /// Base of the format loggers. Keeps every message with its time and severity, counts the
    /// failures, warnings and exceptions, and after each message writes the whole log file again
    /// through the format's hooks, so the file on disk is always complete.
    /// </summary>
    public abstract class AbstractFormatLogger : ILoggerStrategy
    {
        private const string LOG_FILE_PREFIX = "Log_";

        private const string PASSED = "PASSED";

        private const string FAILED = "FAILED";

        private const string HTML_TAG_REGEX = "</?[a-zA-Z].*?>";

        private string _fileName;
        private string _testTitle;
        private string _testDescription;
        private string _testResult;
        private string _displayState;
        private bool _debugMode;
        private bool _debugColorMode;
        private Logger.DebugVerboseModeEnum _debugVerboseMode;
        private List<Message> _messages = new List<Message>();

        /// <summary>
        /// The log file is named from the creation time and the format's suffix, in directory
        /// ("" for the current folder).
        /// </summary>
        protected AbstractFormatLogger(string title, bool debugmode, bool debugcolormode,
            Logger.DebugVerboseModeEnum debugverbosemode, string directory)
            : this(title, directory, LOG_FILE_PREFIX + DateTime.Now.ToString("yyyyMMdd_HHmmss_fff"))
        {
            _fileName += GetFileNameSuffix();
            _debugMode = debugmode;
            _debugColorMode = debugcolormode;
            _debugVerboseMode = debugverbosemode;
        }

        protected AbstractFormatLogger(string title, string directory, string fileName)
        {
            _testTitle = title;
            _testDescription = string.Empty;
            _fileName = Path.Combine(directory, fileName);
        }

        /// <summary>Creates the writer on fileName; the page is written between this and ClosePage.</summary>
        protected abstract void InitializeWriter();

        protected abstract void CreateFileHeader(string xsl_file);

        protected abstract string GetFileNameSuffix();

        /// <summary>Title, description, result and the counts with their times.</summary>
        protected abstract void WriteTestDetatils();

        protected abstract void LogSingleMessage(Message msg);

        protected abstract void WriteLogTableHeader();

        protected abstract void WriteLogTableFooter();

        protected abstract void ClosePage();

        public void LogMessage(string msg, Message.Severity severity)
        {
            // Without a code of its own a message carries the notification event of its severity
            // (SUCCESS, WARNING, FAILURE, EXCEPTION follow the Severity order).
            LogMessage(msg, severity, StatusCodes._PT_STATUS.SUCCESS + (int)severity);
        }

        public void LogMessage(string msg, Message.Severity severity, StatusCodes._PT_STATUS errorcode)
        {
            lock (_messages)
            {
                Message message = new Message(msg, severity, errorcode, _messages.Count + 1);
                _messages.Add(message);
                // The console gets the text in VERBOSE mode and the whole entry in VERBOSEALL.
                if (_debugVerboseMode != Logger.DebugVerboseModeEnum.NONE)
                {
                    Console.WriteLine(RemoveHTMLCode(_debugVerboseMode == Logger.DebugVerboseModeEnum.VERBOSEALL ?
                        message.toString() : message.logMsg));
                }
                WritePage();
            }
        }

        /// <summary>
        /// The colour goes into the message as HTML markup; the text format strips it again.
        /// </summary>
        public void LogColoredMessage(string msg, Logger.MessageColor color, Message.Severity severity)
        {
            LogMessage("<font color=\"" + color.ToString().ToLower() + "\">" + msg + "</font>", severity);
        }

        public void AddFailureMessage(string format, params object[] param)
        {
            LogMessage(Format(format, param), Message.Severity.Failure);
        }

        public void AddExceptionMessage(string format, params object[] param)
        {
            LogMessage(Format(format, param), Message.Severity.Exception);
        }

        public void AddWarningMessage(string format, params object[] param)
        {
            LogMessage(Format(format, param), Message.Severity.Warning);
        }

        public void AddInfoMessage(string format, params object[] param)
        {
            LogMessage(Format(format, param), Message.Severity.Message);
        }

        public void AddColoredInfoMessage(Logger.MessageColor color, string format, params object[] param)
        {
            LogColoredMessage(Format(format, param), color, Message.Severity.Message);
        }

        /// <summary>
        /// A test fails on any failure or exception; warnings alone leave it passed.
        /// </summary>
        public void Analyze()
        {
            _testResult = (numOfFailures + numOfExceptions == 0) ? PASSED : FAILED;
        }

        public string testTitle { get { return _testTitle; } set { _testTitle = value; } }
        public string testResult { get { return _testResult; } set { _testResult = value; } }
        public string testDescription { get { return _testDescription; } set { _testDescription = value; } }
        public string fileName { get { return _fileName; } }
        public bool debugMode { get { return _debugMode; } set { _debugMode = value; } }
        public bool debugColorMode { get { return _debugColorMode; } set { _debugColorMode = value; } }
        public Logger.DebugVerboseModeEnum debugVerboseMode { get { return _debugVerboseMode; } set { _debugVerboseMode = value; } }
        public string displayState { get { return _displayState; } set { _displayState = value; } }

        protected int numOfFailures { get { return TimesOf(Message.Severity.Failure).Length; } }
        protected int numOfWarnings { get { return TimesOf(Message.Severity.Warning).Length; } }
        protected int numOfExceptions { get { return TimesOf(Message.Severity.Exception).Length; } }

        protected string[] getFailuresTimes() { return TimesOf(Message.Severity.Failure); }
        protected string[] getWarningsTimes() { return TimesOf(Message.Severity.Warning); }
        protected string[] getExceptionsTimes() { return TimesOf(Message.Severity.Exception); }

        /// <summary>
        /// Drops the HTML tags a message carries (such as its colour), keeping the text.
        /// </summary>
        protected static string RemoveHTMLCode(string text)
        {
            return Regex.Replace(text, HTML_TAG_REGEX, string.Empty);
        }

        /// <summary>
        /// With no arguments the format is the message as it is, braces and all.
        /// </summary>
        private static string Format(string format, object[] param)
        {
            return (param == null || param.Length == 0) ? format : string.Format(format, param);
        }

        private string[] TimesOf(Message.Severity severity)
        {
            List<string> times = new List<string>();
            foreach (Message msg in _messages)
            {
                if (msg.severity == severity.ToString())
                {
                    times.Add(msg.time);
                }
            }
            return times.ToArray();
        }

        private void WritePage()
        {
            Analyze();
            InitializeWriter();
            CreateFileHeader(string.Empty);
            WriteTestDetatils();
            WriteLogTableHeader();
            foreach (Message msg in _messages)
            {
                LogSingleMessage(msg);
            }
            WriteLogTableFooter();
            ClosePage();
        }
    }
}

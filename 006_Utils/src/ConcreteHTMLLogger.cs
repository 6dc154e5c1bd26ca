using System;
using System.IO;

namespace Utils
{
    /// <summary>
    /// extends AbstractFormatLogger to write the log as an HTML page: the test details, a table of
    /// the counts with their times, and a table of the messages. Message text is written as it is,
    /// so the markup a message carries (such as its colour) shows on the page.
    /// </summary>
    public class ConcreteHTMLLogger : AbstractFormatLogger
    {
        private TextWriter _writer = null;

        public ConcreteHTMLLogger() :
            base("NO TITLE WAS PROVIDED", false, false, Logger.DebugVerboseModeEnum.NONE, "")
        {
        }

        protected override void InitializeWriter()
        {
            _writer = new StreamWriter(fileName);
        }

        protected override void CreateFileHeader(string xsl_file)
        {
            _writer.WriteLine("<html><head><title>" + testTitle + "</title></head><body>");
        }

        protected override string GetFileNameSuffix()
        {
            return ".html";
        }

        protected override void WriteTestDetatils()
        {
            _writer.WriteLine("<h1>" + testTitle + "</h1>");
            _writer.WriteLine("<p>" + testDescription + "</p>");
            _writer.WriteLine("<h2>Test result: " + testResult + "</h2>");
            _writer.WriteLine("<table border=\"1\">");
            WriteCountRow("Failures", numOfFailures, getFailuresTimes());
            WriteCountRow("Warnings", numOfWarnings, getWarningsTimes());
            WriteCountRow("Exceptions", numOfExceptions, getExceptionsTimes());
            _writer.WriteLine("</table>");
        }

        protected override void LogSingleMessage(Message msg)
        {
            _writer.WriteLine("<tr><td>" + msg.num + "</td><td>" + msg.time + "</td><td>" + msg.severity +
                "</td><td>" + msg.errorCode + "</td><td>" + displayState + "</td><td>" + msg.logMsg + "</td></tr>");
        }

        protected override void WriteLogTableHeader()
        {
            _writer.WriteLine("<h2>Messages</h2><table border=\"1\">");
            _writer.WriteLine("<tr><th>#</th><th>Time</th><th>Severity</th><th>Code</th><th>State</th><th>Message</th></tr>");
        }

        protected override void WriteLogTableFooter()
        {
            _writer.WriteLine("</table>");
        }

        protected override void ClosePage()
        {
            _writer.WriteLine("</body></html>");
            _writer.Flush();
            _writer.Close();
        }

        private void WriteCountRow(string label, int count, string[] times)
        {
            _writer.WriteLine("<tr><th>" + label + "</th><td>" + count + "</td><td>" +
                string.Join(", ", times) + "</td></tr>");
        }
    }
}

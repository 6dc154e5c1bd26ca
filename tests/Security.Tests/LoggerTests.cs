/*
 * Checks the shared Logger singleton's output in both formats by logging one fixed sequence and
 * asserting on the single log file it produces. Because the logger and the working folder are
 * shared, LogAll first deletes earlier files of the same suffix, so that Single finds the one just
 * written.
 */
using System.IO;
using System.Linq;
using Utils;
using Xunit;

namespace Security.Tests
{
    public class LoggerTests
    {
        /// <summary>
        /// Logs one message of each severity (and a coloured one with braces and no arguments) in
        /// the given format, plus a failure while the logger is disabled; returns the log file.
        /// </summary>
        private static string LogAll(Logger.LogFormatEnum format, string suffix)
        {
            // Without this delete, a file left by an earlier run would make Single throw.
            foreach (string old in Directory.GetFiles(".", "Log_*" + suffix)) File.Delete(old);
            Logger log = Logger.GetInstance();
            log.SetFormat(format);
            log.testTitle = "Logger test";
            log.AddInfoMessage("info {0}", 7);
            log.AddWarningMessage("warn");
            log.AddFailureMessage("fail");
            log.AddExceptionMessage("exception");
            log.LogMessage("second failure", Message.Severity.Failure);
            log.AddColoredInfoMessage(Logger.MessageColor.CYAN, "loaded {x}");
            log.EnableLogger(false);
            // Logged while disabled, so it must appear in neither the text nor the totals.
            log.AddFailureMessage("dropped");
            log.EnableLogger(true);
            return File.ReadAllText(Directory.GetFiles(".", "Log_*" + suffix).Single());
        }

        [Fact]
        public void TextLogHoldsEverySeverityWithCountsAndNoMarkup()
        {
            string text = LogAll(Logger.LogFormatEnum.TEXT, ".txt");
            // Failures count two: AddFailureMessage and LogMessage with Failure severity. The
            // dropped failure is not counted.
            Assert.Contains("TOTAL FAILURES:2  TOTAL WARNINGS:1  TOTAL EXCEPTIONS:1", text);
            Assert.Contains("TEST RESULTS: FAILED", text);
            foreach (string msg in new[] { "info 7", "warn", "fail", "exception", "second failure" })
                Assert.Contains(msg + "\n", text);
            // The coloured message is logged with Message severity and shows SUCCESS in the text.
            // "{x}" survives because no arguments are given to format it with.
            Assert.Contains(": Message : SUCCESS :\nloaded {x}\n", text);
            // Colour markup must not leak into the text format.
            Assert.DoesNotContain("<", text);
            Assert.DoesNotContain("dropped", text);
        }

        [Fact]
        public void HtmlPageHoldsEverySeverityWithCounts()
        {
            string html = LogAll(Logger.LogFormatEnum.HTML, ".html");
            Assert.Contains("<th>Failures</th><td>2</td>", html);
            Assert.Contains("<th>Warnings</th><td>1</td>", html);
            Assert.Contains("<th>Exceptions</th><td>1</td>", html);
            foreach (string severity in new[] { "Message", "Warning", "Failure", "Exception" })
                Assert.Contains("<td>" + severity + "</td>", html);
            Assert.Contains("<font color=\"cyan\">loaded {x}</font>", html);
            Assert.DoesNotContain("dropped", html);
            // The page must be closed off at the end of the file.
            Assert.EndsWith("</body></html>\n", html);
        }
    }
}

using System;
using System.Diagnostics;

namespace OrdinalUtil
{
    /// <summary>
    /// Static helper for reporting errors on standard error, with optional trace details and
    /// process exit.
    /// </summary>
    class ErrorHandler
    {
        const string ERROR_HEADER = "[Error]";
        public const int EXITCODE_SUCCESS = 0;
        public const int EXITCODE_GENERALERROR = 1;

        /// <summary>
        /// Private constructor so the class is never instantiated; all members are static.
        /// </summary>
        private ErrorHandler()
        {

        }

        /// <summary>
        /// <para>Displays the error message to the console.</para>
        /// <para>Ex: [Error] msg </para>
        /// </summary>
        /// <param name="msg"></param>
        public static void DisplayMsg(String msg)
        {
            DisplayMsg(msg, null);
        }

        /// <summary>
        /// <para>Displays the error message to the console. The following is a sample.</para>
        /// <para>Ex: [Error] msg </para>
        /// <para> System.Exception message: msg1 </para>
        /// The following shows how to use this method:
        /// <code>
        /// try 
        /// {
        /// }
        /// catch (Exception e)
        /// {
        ///     ErrorHandler.DisplayMsg(String.Format("test error"), e);
        /// }
        /// </code>
        /// </summary>
        /// <param name="msg"><para>The message here is a message which you want to display in the console.</para></param>
        /// <param name="ex"><para>Exception object which provides more description in the console</para></param>
        public static void DisplayMsg(String msg, Exception ex)
        {
            // Both the trace output and the console line share this prefixed text, e.g. "[Error]
            // test error".
            String errorLine = String.Format("{0} {1}", ERROR_HEADER, msg);
            // Exception details go only to trace listeners, never to the console, so the user sees
            // just the message.
            if (ex != null)
            {
                // The message is repeated in the trace so the source and stack lines that follow
                // have context.
                Trace.WriteLine(errorLine);
                Trace.WriteLine(ex.Source);
                Trace.WriteLine(ex.StackTrace);
            }
            // Written to standard error so it stays apart from normal standard output.
            Console.Error.WriteLine(errorLine);
        }

        /// <summary>
        /// <para>Displays the error message to the console and exits the application with error code.</para>
        /// <para>Ex: [Error] msg </para>
        /// <para>[Error] Exit with errorcode 1</para>
        /// The following shows how to use this method:
        /// <code>
        /// try 
        /// {
        /// }
        /// catch (Exception e)
        /// {
        ///     ErrorHandler.DisplayMsgAndExit(String.Format("test error"), ErrorHandler.EXITCODE_GENERALERROR);
        /// }
        /// </code>
        /// </summary>
        /// <param name="msg"><para> The message here is a message which you want to display in the console.</para></param>
        public static void DisplayMsgAndExit(String msg, int errorCode)
        {
            DisplayMsgAndExit(msg, errorCode, null);
        }

        /// <summary> Display the error message to the console and exit the application with error code.
        /// <para>Ex: [Error] msg </para>
        /// <para> System.Exception message: msg1 </para>
        /// <para>[Error] Exit with errorcode 1</para>
        /// The following shows how to use this method:
        /// <code>
        /// try 
        /// {
        /// }
        /// catch (Exception e)
        /// {
        ///     ErrorHandler.DisplayMsgAndExit(String.Format("test error"), ErrorHandler.EXITCODE_GENERALERROR, e);
        /// }
        /// </code>
        /// </summary>
        /// <param name="msg"><para>The message here is a message which you want to display in the console. For Ex: test error</para></param>
        /// <param name="ex"><para>Exception object which provides more description in the console.</para> </param>
        public static void DisplayMsgAndExit(String msg, int errorCode, Exception ex)
        {
            DisplayMsg(msg, ex);
            // The exit line is written before Environment.Exit, because nothing after that call
            // runs.
            Console.Error.WriteLine(String.Format("{0} Exit with errorcode {1}", ERROR_HEADER, errorCode));
            // Ends the process with this code; callers should not expect control to return.
            Environment.Exit(errorCode);
        }

    }
}

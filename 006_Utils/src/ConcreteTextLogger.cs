using System;
using System.IO;

namespace Utils
{    
    /// <summary>
    /// extends AbstractFormatLogger and implements its methods to create log file with text format
    /// </summary>
    public class ConcreteTextLogger : AbstractFormatLogger
    {
        #region Constants
        
        private const string M_MESSAGE = "Message";

        private const string M_WARNING = "Warning";

        private const string M_FAILURE = "Failure";

        private const string M_EXCEPTION = "Exception";

        private const string DEF_WORKING_FOLDER = "./";

        private const string TEST_RESULTS = "TEST RESULTS:"; 

        private const string TOTAL_FAILURES = "TOTAL FAILURES:"; 

        private const string TOTAL_WARNINGS = "TOTAL WARNINGS:";

        private const string TOTAL_EXCEPTIONS = "TOTAL EXCEPTIONS:";

        private const string TIMES_FAILURES = "TIMES OF FAILURES:";

        private const string TIMES_WARNINGS = "TIMES OF WARNINGS:";

        private const string TIMES_EXCEPTIONS = "TIMES OF EXCEPTIONS:";

        private const string MESSAGE_LOG = "MESSAGES LOGS:";

        private const string LOG = "LOG";

        private const string HTML_REGEX_OPEN = "<[a-zA-Z].*?>";

        private const string HTML_REGEX_CLOSE = "</[a-zA-Z].*?>";

        private const int NONE = 0;          

        //test presentation lenght
        private const int LINE_LENGTH = 78;

        /// <summary>
        /// Number of times entries per line in CreateTimesTable.
        /// </summary>
        private const int MAX_TIMES_IN_LINE = 7;
 
        #endregion
        
        private TextWriter _writer=null;	

        /// <summary>
        /// default constructor
        /// </summary>
        public ConcreteTextLogger(): 
            base("NO TITLE WAS PROVIDED",false,false,Logger.DebugVerboseModeEnum.NONE,"")
        {
        }
                
        /// <summary>
        /// creating new concrete log object
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="debugcolormode">true to print debug in color mode</param>
        public ConcreteTextLogger(string title, bool debugcolormode): 
            base(title, false, debugcolormode,Logger.DebugVerboseModeEnum.NONE,"")
        {}

        /// <summary>
        /// creating new concrete log object
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="debugmode">true to print debug msgs</param>
        /// <param name="debugcolormode">true to print debug in color mode</param>
        public ConcreteTextLogger(string title, bool debugmode, bool debugcolormode): 
            base(title, debugmode,debugcolormode,Logger.DebugVerboseModeEnum.NONE,"")
        {}
        
        /// <summary>
        /// creating new concrete log object
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="debugmode">true to print debug msgs</param>
        /// <param name="debugcolormode">true to print debug in color mode</param>
        /// <param name="debugverbosemode">verbose|medium|concise</param>
        public ConcreteTextLogger(string title, bool debugmode, 
            bool debugcolormode,Logger.DebugVerboseModeEnum debugverbosemode): 
                base(title, debugmode,debugcolormode,debugverbosemode,"")
        {}

        /// <summary>
        /// creating new concrete log object
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="directory">diectory to save created log file to</param>
        public ConcreteTextLogger(string title, string directory): 
            base(title, false, false,Logger.DebugVerboseModeEnum.NONE,directory)
        {}

        /// <summary>
        /// creating new concrete log object
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="debugmode">true to print debug msgs</param>
        /// <param name="debugcolormode">true to print in debug color mode</param>
        /// <param name="debugverbosemode">verbose|medium|concise</param>
        /// <param name="directory">diectory to save created log file to</param>
        public ConcreteTextLogger(string title, bool debugmode, 
            bool debugcolormode,Logger.DebugVerboseModeEnum debugverbosemode,string directory): 
                base(title, debugmode,debugcolormode,debugverbosemode,directory)
        {}

        /// <summary>
        /// define new log file
        /// </summary>
        /// <param name="title">test title</param>
        /// <param name="directory">log file directory</param>
        /// <param name="fileName">log file name</param>
        public ConcreteTextLogger(string title, string directory, string fileName):
            base(title,directory,fileName)
        {
        }

        /// <summary>
        /// Creates the writer on the base class's fileName. Every other write goes through _writer,
        /// so nothing can be written before this runs.
        /// </summary>
        protected override void InitializeWriter() 
        {
            _writer=new StreamWriter(fileName);            
        }

        protected override void CreateFileHeader(string xsl_file) 
        {   
        }
          
        /// <summary>
        /// get file suffix
        /// </summary>
        /// <returns></returns>
        protected override string GetFileNameSuffix() 
        {
            // Extension the base class uses when it builds the log file name.
            return ".txt";
        }
        
        /// <summary>
        /// print test details (title desription, results table)
        /// </summary>
        protected override void WriteTestDetatils()
        {
            // Header layout: centred title, blank line, separator, centred description, blank
            // line, separator, then the result and counts tables.
            WriteCenteredLine(testTitle);
            WriteString(Environment.NewLine);
            WriteSeparator();
            WriteCenteredLine(testDescription);
            WriteString(Environment.NewLine);
            WriteSeparator();
            CreateResultTable();
            CreateTimesTable();
        }
                                
        /// <summary>
        /// Each message is a block: a dashed line, then "time : severity : errorCode :", then an
        /// optional "--displayState--" line, then the message text. A null or empty displayState
        /// skips its line.
        /// </summary>
        protected override void LogSingleMessage(Message msg) 
        {
            WriteString("-------------------------------------------------------------------------------");
            WriteString(Environment.NewLine);
            WriteString(msg.time + " : " + msg.severity + " : " + msg.errorCode + " :" + Environment.NewLine);
            if ((null != displayState)&&
                (!displayState.Equals(string.Empty)))
            {
                WriteString("--"+displayState+"--"+Environment.NewLine);
            }        
            // The text goes through RemoveHTMLCode before it is written, so this plain-text file
            // gets the same messages other formats use.
            WriteString(RemoveHTMLCode(msg.logMsg) + Environment.NewLine);
        }

        protected override void WriteLogTableHeader()
        {
            WriteString(Environment.NewLine);
            WriteCenteredLine(MESSAGE_LOG);
            WriteString(Environment.NewLine);
        }

        protected override void WriteLogTableFooter()
        {
            WriteSeparator();
        }       

        /// <summary>
        /// flush writer and closes it
        /// </summary>
        protected override void ClosePage() 
        {
            // Flush comes before Close so buffered text reaches the file. Once closed, any later
            // WriteString throws ObjectDisposedException.
            _writer.Flush();
            _writer.Close();
        }

        #region Private Methods

        /// <summary>
        /// write test results from object to table
        /// </summary>
        private void CreateResultTable()
        {
            WriteCenteredLine(TEST_RESULTS + " " + testResult);
            WriteSeparator();
        }

        /// <summary>
        /// write test times results from object to table
        /// </summary>
        private void CreateTimesTable()
        {
            // Each count follows its label with no space, for example "TOTAL FAILURES:3  TOTAL
            // WARNINGS:0  TOTAL EXCEPTIONS:1".
            WriteCenteredLine             
                (TOTAL_FAILURES+numOfFailures+"  "+TOTAL_WARNINGS+ 
                numOfWarnings+"  "+TOTAL_EXCEPTIONS+numOfExceptions);
            WriteSeparator();

            string [] 
                failuresTimesStrings=getFailuresTimes();

            string [] 
                warningsTimesStrings=getWarningsTimes();

            string [] 
                exceptionsTimesStrings=getExceptionsTimes();

            // A times list is written only when its count is above zero. The loops index the
            // arrays by count, so each array must hold at least that many entries.
            if (numOfFailures > 0)
            {
                WriteCenteredLine(TIMES_FAILURES);
                for(int i=0;i < numOfFailures;i++)
                {
                    // A line break comes before entries 0, 7, 14 and so on. With 10 failures that
                    // gives a line of 7 and a line of 3. Every entry, the last one too, ends with
                    // a comma.
                    if (i % MAX_TIMES_IN_LINE == 0)
                    {
                        WriteString(Environment.NewLine);
                    }                        
                    WriteString(failuresTimesStrings[i]+",");            
                }
                WriteString(Environment.NewLine);
                WriteSeparator();
            }
            if (numOfWarnings > 0)
            {
                WriteCenteredLine(TIMES_WARNINGS);
                for (int k=0;k < numOfWarnings;k++)
                {
                    if (k % MAX_TIMES_IN_LINE  == 0 )
                    {
                        WriteString(Environment.NewLine);
                    }
                    WriteString(warningsTimesStrings[k]+",");            
                }
                WriteString(Environment.NewLine);
                WriteSeparator();
            }                       
            if (numOfExceptions > 0)
            {   
                WriteCenteredLine(TIMES_EXCEPTIONS);
                for (int j =0 ; j < numOfExceptions; j++)
                {                    
                    if (j % MAX_TIMES_IN_LINE == 0 )
                    {
                        WriteString(Environment.NewLine);
                    }
                    WriteString(exceptionsTimesStrings[j]+",");            
                }
                WriteString(Environment.NewLine);
                WriteSeparator();
            }         
        }

        /// <summary>
        /// write sepaarator to log file - text layout
        /// </summary>
        private void WriteSeparator()
        {
            // Separator line, written with its own line break.
            WriteString("===============================================================================");
            WriteString(Environment.NewLine);         
        }

        /// <summary>
        /// define the method of writing string to don't repeat writing code
        /// 
        /// </summary>
        /// <param name="strToWrite"></param>
        private void WriteString(string strToWrite)
        {
            _writer.Write(strToWrite);
        }

        /// <summary>
        /// write in the center of the LINE_LENGTH line
        /// </summary>
        /// <param name="strToWrite"></param>
        private void WriteCenteredLine(string strToWrite)
        {

            // Left padding is (LINE_LENGTH - length) / 2, with integer division. "MESSAGES LOGS:"
            // has 14 characters, so (78 - 14) / 2 = 32 spaces. A string of 78 characters or more
            // is not written at all; only the line break is. A null string throws.
            if (strToWrite.Length < LINE_LENGTH)
            {
                int
                    padLength= (LINE_LENGTH-strToWrite.Length)/2;
                string
                    writeStr="";
                for(int i=0;i < padLength;i++)
                {
                    writeStr+=" ";
                }
                WriteString(writeStr+strToWrite);
            }             
            WriteString(Environment.NewLine);
        }
        #endregion //#region Private Methods
    }
}

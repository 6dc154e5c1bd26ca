/*
 * Holds one log entry: its text, the severity name, a status code, the local long-time string
 * taken at construction, a link and a number. toString joins time, severity, text and code with "
 * : ". For example, a Warning with text "disk low" prints as the time, then "Warning", "disk low"
 * and the status code's enum name.
 */
using System;

namespace Utils
{
    [ThreadManager.ThreadSafeAttribute( ThreadManager.AllowedUsage.InstanceSafe )]
    public class Message
    {
        const string SPERATOR = " : ";
        /// <summary>
        /// This is the literal text "null", not a null reference. The four-argument constructor
        /// stores it as the link.
        /// </summary>
        const string DEFAULT_LINK = "null";

        private string _msg;        // to be loged
        private string _severity;   // severity of the loged message
        private StatusCodes._PT_STATUS _erroCode;
        private string _time;
        private string _link;
        private int _num;

        public enum Severity
        {
            Message = 0,
            Warning = 1,
            Failure = 2,
            Exception = 3
        }

        /// <summary>
        /// The severity is kept only as its enum name, so Severity.Failure (2) is stored as
        /// "Failure".
        /// </summary>
        public Message( string msg, Message.Severity severity, StatusCodes._PT_STATUS erroCode, string link, int num )
        {
            this._msg = msg;
            this._severity = severity.ToString();
            this._erroCode = erroCode;
            // The time is fixed when the entry is created, not when it is printed.
            this._time = DateTime.Now.ToLongTimeString();
            this._link = link;
            this._num = num;
        }

        //constructor where there is no response message with link
        public Message( string msg, Message.Severity severity, StatusCodes._PT_STATUS erroCode, int num)
            : this( msg, severity, erroCode, DEFAULT_LINK, num )
        {

        }

        //properties
        public string logMsg
        {
            get
            {
            return this._msg;
            }
            set
            {
            this._msg = value;
            }
        }


        public string severity
        {
            get
            {
            return this._severity;
            }
        }


        public StatusCodes._PT_STATUS errorCode
        {
            get
            {
            return this._erroCode;
            }
        }

        public string time
        {
            get
            {
            return  this._time;
            }
        }

        public string link
        {
            get
            {
            return this._link;
            }
        }


        public int num
        {
            get
            {
            return this._num;
            }
            set
            {
            this._num = value;
            }
        }


        /// <summary>
        /// The link and the number are left out of this text. The status code prints as its enum
        /// name, or as a plain number if the value is undefined.
        /// </summary>
        public string toString()
        {
            return  this._time + SPERATOR +
                    this._severity + SPERATOR +
                    this._msg + SPERATOR +
                    this._erroCode;
        }
    }
}

/*
 * An exception that carries an integer error code and optional string arguments alongside the
 * usual message and inner exception; each constructor sets only what it is given.
 */
using System;


namespace calravia.common.Exceptions
{ 
    public class BTException:Exception 
    {
        /// <summary>
        /// Stays 0 when built without a code.
        /// </summary>
        private int _errorCode;
        /// <summary>
        /// Stays null unless given by a constructor or the Args setter.
        /// </summary>
        private string [] _args=null;
       
        public int ErrorCode
        {
            set { _errorCode = value; }
            get { return _errorCode; }
        }

        public string[] Args
        {
            set { _args = value; }
            get { return _args; }
        }


        public BTException()  {}
          

        public BTException(int errCode)
        {
            _errorCode = errCode ;
        }

        /// <summary>
        /// The message is left at the base default.
        /// </summary>
        public BTException(int errCode, string[] args)
        {
            _errorCode = errCode ;
            _args = args;
        }
        

        public BTException(string msg) : base(msg){}


        public BTException(int errCode , string msg ) : base(msg)
        {
            _errorCode = errCode;
        }


        public BTException(string msg, Exception innerException) : base(msg, innerException) { }

        
    }
}

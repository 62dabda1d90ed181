using System;


namespace Aspose.ASPXpand
{
    /// <summary>
    /// The class DataUtilException used for Custom Exceptions.
    /// </summary>
    public class DataUtilException : Exception
    {
        /// <summary>
        /// Construt a DataUtilException's instance using message.
        /// </summary>
        /// <param name="message">The information describ the exception.</param>
        public DataUtilException(string message)
            : base(message)
        { }

        /// <summary>
        /// Construt a DataUtilException's instance using a message and a 
        /// inner exception(fe exception that given by system).
        /// </summary>
        /// <param name="message">The information describ the Exception.</param>
        /// <param name="inner">Inner Exception.</param>
        public DataUtilException(string message, Exception inner)
            : base(message, inner)
        { }
    }
}

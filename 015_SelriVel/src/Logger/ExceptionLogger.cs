using System;
using log4net;

namespace Logger
{
    /// <summary>
    /// Error logger of the search and messaging libraries: writes each error, with the class and
    /// method it came from, to the log4net logger named at construction.
    /// </summary>
    public class ExceptionLogger
    {
        private readonly ILog m_objLog;

        /// <summary>
        /// Creates a logger that writes under the given log4net logger name.
        /// </summary>
        public ExceptionLogger(string p_strLoggerName)
        {
            m_objLog = LogManager.GetLogger(string.IsNullOrEmpty(p_strLoggerName) ? typeof(ExceptionLogger).FullName : p_strLoggerName);
        }

        /// <summary>
        /// Logs an error message raised in the given class and method.
        /// </summary>
        public void LogError(string p_strClassName, string p_strMethodName, string p_strMessage)
        {
            m_objLog.Error(p_strClassName + "." + p_strMethodName + ": " + p_strMessage);
        }

        /// <summary>
        /// Logs an exception raised in the given class and method.
        /// </summary>
        public void LogError(string p_strClassName, string p_strMethodName, Exception p_objException)
        {
            m_objLog.Error(p_strClassName + "." + p_strMethodName + ": " + p_objException.Message, p_objException);
        }
    }
}

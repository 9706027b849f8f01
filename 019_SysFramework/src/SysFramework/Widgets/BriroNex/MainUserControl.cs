namespace SysFramework.Widgets.BriroNex {
    using System;
    using System.Data.SqlClient;
    using System.Windows.Forms;
    using System.Data.OleDb;
    using SysFramework.Tools;
    using SysFramework.Widgets;
    using System.Drawing.Drawing2D;
    using TORTEZA.MessagingHelper;


    public partial class MainUserControl : UserControl
    {

        /// <summary>
        /// The log object lives in a static field on MessageClass, so setting it on any instance
        /// changes logging for every user of that field.
        /// </summary>
        public log4net.ILog AppLogObject { get { return MessageClass.m_objLogFile; } set { MessageClass.m_objLogFile = value; } }
        private static string CLASS_NAME = "MainUserControl";
        private SysFramework.Tools.NonFlickerSplitContainer splitContainerPreview;

        /// <summary>
        /// Constructor
        /// </summary>
        public MainUserControl()
        {
            try
            {
                // Overwrites the shared static name with the runtime type name, so a subclass
                // renames the header for all later log entries.
                CLASS_NAME = Convert.ToString(this.GetType().Name);
                InitializeComponent();
            }
            catch (Exception exp)
            {
                // Failures during construction are only logged, so the control may exist without
                // its split panel; nothing is logged if no log object is set yet.
                LogError(CLASS_NAME, "Constructor", exp);
            }
        }

        public static void LogError(string className, string functionName, Exception ex)
        {
            if (MessageClass.m_objLogFile != null)
            {
                // The header uses the static CLASS_NAME, not the className argument; the argument
                // appears only on the Function line.
                MessageClass.m_objLogFile.Error("---------- " + CLASS_NAME + " ------------" + Environment.NewLine);
                MessageClass.m_objLogFile.Error("Function:: " + className + " -> " + functionName + "()");
                MessageClass.m_objLogFile.Error("Message: " + ex.Message);
                MessageClass.m_objLogFile.Error("StackTrace : " + Environment.NewLine + ex.StackTrace);
                MessageClass.m_objLogFile.Error("-------------------------------" + Environment.NewLine);
            }
        }

        public static void LogInfo(string className, string functionName, string msg)
        {
            if (MessageClass.m_objLogFile != null)
            {
                MessageClass.m_objLogFile.Info(CLASS_NAME + "  --------Info---------" + Environment.NewLine);
                MessageClass.m_objLogFile.Info(className + "->" + functionName + "()");
                MessageClass.m_objLogFile.Info(msg + Environment.NewLine);
            }
        }
    }
}

/*
 * Shows one attachment at a time in one of three hosts, chosen from the PreviewAttachmentsDetails
 * passed to LoadViewDetails: an embedded DSOFramer office control for office files, the
 * SysPDFPreview control for PDFs, or a WebBrowser for everything else. An empty file path removes
 * the office host and hides the others, while a null details object only hides them. The office
 * host and the browser are discarded and recreated on every load; the PDF control is reused and
 * given a new path and bytes. Before an office file opens, Excel workbooks left open from the
 * preview folder are closed, and if that fails every EXCEL process is ended. The constructor
 * registers the DSOFramer library through regsvr32 so that the office host can be created later.
 */
namespace SysFramework.Widgets.BriroNex.TabPages.View
{
    using System;
    using System.ComponentModel;
    using System.Windows.Forms;
    using SysFramework.Widgets.BriroNex.TabPages.Presenter;

    /// <summary>
    /// This class is used to render the Normal Attachment Preview display.
    /// </summary>
    public class NormalAttachmentView : ViewUserControl
    {
        #region Fields
        /// <summary>
        /// IContainer variable
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Web browser used for the html and other file previews
        /// </summary>
        private System.Windows.Forms.WebBrowser m_webBrowserControl;
        /// <summary>
        /// PDF preview control
        /// </summary>
        private MailExaminer.UserControls.SysPDFPreview m_sysPDFPreview;
        /// <summary>
        /// string variable
        /// </summary>
        private string CLASS_NAME;
        /// <summary>
        /// Presenter of this view
        /// </summary>
        private NormalAttachmentViewPresenter m_objPresenter;
        /// <summary>
        /// Office document preview control
        /// </summary>
        private AxDSOFramer.AxFramerControl m_axFramerOfficePreview;
        #endregion Fields

        #region Constructor
       
        /// <summary>
        /// Registration runs before InitializeComponent and waits for regsvr32 to finish, so the
        /// constructor blocks until it is done. The office host itself is only created later, in
        /// LoadViewDetails.
        /// </summary>
        public NormalAttachmentView()
        {
            CLASS_NAME = "NormalAttachmentView";
            try
            {
                CLASS_NAME = Convert.ToString(GetType().Name);
                // When no library path is configured nothing is registered, and the office branch
                // relies on DSOFramer being registered already.
                if (!String.IsNullOrEmpty(MessageClass.str_DSOFramerDllPath))
                {
                    Registar_Dll(MessageClass.str_DSOFramerDllPath);
                }

                InitializeComponent();

                this.Dock = DockStyle.Fill;
            }
            catch (System.Exception ex)
            {
                //Log File error
                MainUserControl.LogError(CLASS_NAME, "Constructor", ex);
            }
        }

        #endregion Constructor

        #region WIN Designer Generate Code

        #region Dispose Method
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NormalAttachmentView));
            this.m_sysPDFPreview = new MailExaminer.UserControls.SysPDFPreview();
            this.m_webBrowserControl = new System.Windows.Forms.WebBrowser();
            this.SuspendLayout();
            //
            // m_sysPDFPreview
            //
            this.m_sysPDFPreview.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(190)))), ((int)(((byte)(218)))), ((int)(((byte)(255)))));
            this.m_sysPDFPreview.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("m_sysPDFPreview.BackgroundImage")));
            this.m_sysPDFPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.m_sysPDFPreview.CurrentViewedPage = 1;
            this.m_sysPDFPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_sysPDFPreview.FileByteArray = null;
            this.m_sysPDFPreview.FullPath = "";
            this.m_sysPDFPreview.Location = new System.Drawing.Point(0, 0);
            this.m_sysPDFPreview.Margin = new System.Windows.Forms.Padding(0);
            this.m_sysPDFPreview.Name = "m_sysPDFPreview";
            this.m_sysPDFPreview.NumberOfPages = 0;
            this.m_sysPDFPreview.PreviewFilePath = "";
            this.m_sysPDFPreview.PreviewFolderPath = null;
            this.m_sysPDFPreview.Size = new System.Drawing.Size(674, 480);
            this.m_sysPDFPreview.TabIndex = 3;
            this.m_sysPDFPreview.Visible = false;
            //
            // m_webBrowserControl
            //
            this.m_webBrowserControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_webBrowserControl.Location = new System.Drawing.Point(0, 0);
            this.m_webBrowserControl.Margin = new System.Windows.Forms.Padding(0);
            this.m_webBrowserControl.MinimumSize = new System.Drawing.Size(20, 20);
            this.m_webBrowserControl.Name = "m_webBrowserControl";
            this.m_webBrowserControl.ScriptErrorsSuppressed=true;
            this.m_webBrowserControl.Size = new System.Drawing.Size(674, 480);
            this.m_webBrowserControl.TabIndex = 2;
            this.m_webBrowserControl.Visible = false;
            this.m_webBrowserControl.Navigated += new System.Windows.Forms.WebBrowserNavigatedEventHandler(this.m_webBrowserControl_Navigated);
            //
            // NormalAttachmentView
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(190)))), ((int)(((byte)(218)))), ((int)(((byte)(255)))));
            this.Controls.Add(this.m_webBrowserControl);
            this.Controls.Add(this.m_sysPDFPreview);
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "NormalAttachmentView";
            this.Size = new System.Drawing.Size(674, 480);

            this.ResumeLayout(false);
        }
        
        #endregion WIN Designer Generated Code

        #region Methods
        #region Presenter Creation
        /// <summary>
        /// Method to create the presenter intance corresponding to this view
        /// </summary>
        protected override void createPresenter()
        {
            try
            {
                ObjViewPresenter = new NormalAttachmentViewPresenter();
            }
            catch (System.Exception ex)
            { // Log file error
                MainUserControl.LogError(CLASS_NAME, "createPresenter", ex);
            }
        }
        #endregion Presenter Creation

        #region LoadViewDetails
        /// <summary>
        /// This method will handle if any view specific operation are there before loading of value.
        /// </summary>
        /// <param name="p_viewDetails">The details which are passed from the base View UserControl</param>
        /// <returns>bool</returns>
        internal override bool LoadViewDetails(Object p_viewDetails)
        {
            bool functionReturnValue = false;

            PreviewAttachmentsDetails objPreviewAttachmentsDetails =null;
            try
            {                
                // To hide the No Preview Status Image on Load of New Attachment
                SetNoPreviewImage();

                // A null argument casts to null and takes the hide-everything branch at the end.
                // An object of another type throws here, is logged by the catch below, and leaves
                // the current previews unchanged.
                objPreviewAttachmentsDetails = (PreviewAttachmentsDetails)p_viewDetails;
                if (objPreviewAttachmentsDetails != null)
                {
                    //Check if to remove the PDF Preview and call the Office Preview.
                    // PDF Preview - []
                    // Office Preview - [ .doc, .docx, .ppt, .pptx, .xls, .xlsx]
                    if (string.IsNullOrEmpty(objPreviewAttachmentsDetails.FilePath))
                    {
                        //Remove the office file preview
                        Remove_axFramerOfficePreview();
                        //Make the PDF and inne website contome controls as invisible
                        m_sysPDFPreview.Visible = false;
                        if (m_webBrowserControl != null)
                        {
                            m_webBrowserControl.Visible = false;
                        }
                    }
                    else if (objPreviewAttachmentsDetails.IsOfficeFile)
                    {                        
                        //RemoveOfficePreviewControl
                        Remove_axFramerOfficePreview();
                        //Create the control and assign its properites
                        m_axFramerOfficePreview = new AxDSOFramer.AxFramerControl();
                        // The new host is added to this control before any property is set or a
                        // file is opened. This lets the ActiveX control be created and sited
                        // before those calls reach it.
                        this.Controls.Add(this.m_axFramerOfficePreview);
                        m_axFramerOfficePreview.Dock = DockStyle.Fill;

                        //Killed the process if already opened with same work book.
                        KillExcelOpenedWorkBook();

                        // The extension is lower-cased, so ".PPTX" matches too. Presentation files
                        // keep the toolbars, while document and spreadsheet files show no menus,
                        // toolbars or title bar. Any other office extension skips both blocks and
                        // keeps the control's defaults.
                        if (System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".ppt") ||
                            System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".pptx"))
                        {
                            // A failure setting any of these options is ignored so the file still
                            // opens below. Options set before the failing one stay applied.
                            try
                            {
                                m_axFramerOfficePreview.Menubar = false;
                                m_axFramerOfficePreview.MenuAccelerators = false;
                                m_axFramerOfficePreview.Toolbars = true;
                                m_axFramerOfficePreview.Titlebar = false;
                                m_axFramerOfficePreview.ActivationPolicy = DSOFramer.dsoActivationPolicy.dsoKeepUIActiveOnAppDeactive;
                            }
                            catch (System.Exception)
                            {
                            }
                        }
                        else if (System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".doc") ||
                                 System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".docx") ||
                                 System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".xls") ||
                                 System.IO.Path.GetExtension(objPreviewAttachmentsDetails.FilePath).ToLower().Equals(".xlsx"))
                        {
                            try
                            {
                                m_axFramerOfficePreview.Menubar = false;
                                m_axFramerOfficePreview.MenuAccelerators = false;
                                m_axFramerOfficePreview.Toolbars = false;
                                m_axFramerOfficePreview.Titlebar = false;
                                m_axFramerOfficePreview.ActivationPolicy = DSOFramer.dsoActivationPolicy.dsoKeepUIActiveOnAppDeactive;
                            }
                            catch (System.Exception)
                            {
                            }
                        }

                        //Make the PDF and inne website contome controls as invisible
                        m_sysPDFPreview.Visible = false;
                        if (m_webBrowserControl != null)
                        {
                            m_webBrowserControl.Visible = false;
                        }
                        //Make the VSTO controls visible and set properties
                        m_axFramerOfficePreview.Visible = true;
                        m_axFramerOfficePreview.Dock = DockStyle.Fill;
                        // A failure to open is caught by the outer handler and logged, and the
                        // empty host, already made visible, stays on screen.
                        m_axFramerOfficePreview.Open(objPreviewAttachmentsDetails.FilePath);
                    }
                    else if (objPreviewAttachmentsDetails.IsPDFFile)
                    {
                        //Remove the office file preview
                        Remove_axFramerOfficePreview();
                        //Make the  PDF visible and inne website control as invisible
                        m_sysPDFPreview.FullPath = objPreviewAttachmentsDetails.FilePath;
                        m_sysPDFPreview.PreviewFolderPath = MessageClass.str_AppFilePreviewPath;
                        m_sysPDFPreview.FileByteArray = objPreviewAttachmentsDetails.AttachmentFileByteArray;
                        m_sysPDFPreview.Visible = true;
                        if (m_webBrowserControl != null)
                        {
                            m_webBrowserControl.Visible = false;
                        }
                    }
                    else
                    {
                        //Remove the office file preview
                        Remove_axFramerOfficePreview();
                        //Make the  PDF and inne website contome controls as invisible
                        m_sysPDFPreview.Visible = false;
                        //to make the webreowser instance visible
                        if (m_webBrowserControl != null)
                        {
                            //To remove the hanging web Browser calls
                            if (this.Controls.Contains(m_webBrowserControl))
                            {
                                // Removal comes before Dispose, so the parent never holds a
                                // disposed child.
                                this.Controls.Remove(m_webBrowserControl);
                            }
                            m_webBrowserControl.Dispose();
                            m_webBrowserControl = null;
                        }
                        m_webBrowserControl = new WebBrowser();
                        m_webBrowserControl.Dock = DockStyle.Fill;
                        // The fresh browser is wired to webBrowser_Navigated, not to the designer
                        // handler m_webBrowserControl_Navigated, which stays on the first,
                        // designer-made browser only.
                        m_webBrowserControl.Navigated += new WebBrowserNavigatedEventHandler(webBrowser_Navigated);
                        m_webBrowserControl.ScriptErrorsSuppressed = true;
                        m_webBrowserControl.Visible = true;
                        this.Controls.Add(m_webBrowserControl);
                        // Navigate is called last, after the browser is visible and added, so the
                        // Navigated handler refreshes a control that is already on screen.
                        m_webBrowserControl.Navigate(objPreviewAttachmentsDetails.FilePath);
                    } 
                    functionReturnValue = !string.IsNullOrEmpty(objPreviewAttachmentsDetails.FilePath);
                }
                else
                {
                    //To make the VSTO Contorl invisible
                    if (m_axFramerOfficePreview != null)
                    {
                        // Unlike the empty-path branch, the office host is only hidden here, not
                        // removed, so it stays in Controls until the next load or ResetControl.
                        m_axFramerOfficePreview.Visible = false;
                    }
                    //Make the PDF and inne website contome controls as invisible
                    m_sysPDFPreview.Visible = false;
                    if (m_webBrowserControl != null)
                    {
                        m_webBrowserControl.Visible = false;
                        m_webBrowserControl.ScriptErrorsSuppressed = true;
                    }
                }

            }
            catch (System.Exception ex)
            {
                // Log file error
                MainUserControl.LogError(CLASS_NAME, "LoadViewDetails", ex);
            }
            finally 
            {
                objPreviewAttachmentsDetails = null;
            }
            // True when a preview host was given a file.
            return functionReturnValue;
        }
        #endregion LoadViewDetails

        #region WebBrowser Navigated
        /// <summary>
        /// WebBrowser Navigated
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void webBrowser_Navigated(Object sender, WebBrowserNavigatedEventArgs e)
        {
            string CLASS_METHOD = "webBrowser_Body_Navigated";

            try
            {
                // Refreshes once after the first navigation, then unhooks itself so later
                // navigations in the same browser, such as following a link, do not refresh again.
                // The removal matches because delegates with the same target and method compare
                // equal.
                m_webBrowserControl.Refresh();
                //Unwire events 
                m_webBrowserControl.Navigated -= new WebBrowserNavigatedEventHandler(webBrowser_Navigated);
            }
            catch (System.Exception ex)
            {
                //Log File error
                MainUserControl.LogError(CLASS_NAME, CLASS_METHOD, ex);
            }
        }
        #endregion WebBrowser Navigated

        #region Office preview
        #region Excel upgrade

        #region Remove_axFramerOfficePreview
        /// <summary>
        /// To remove the instance of Excel Object
        /// </summary>
        private void Remove_axFramerOfficePreview()
        {
            try
            {
                // The host is taken out of Controls and disposed. The office branch runs this
                // before building a new host, so only one host sits in Controls at a time.
                if (m_axFramerOfficePreview != null)
                {
                    if (this.Controls.Contains(m_axFramerOfficePreview))
                    {
                        this.Controls.Remove(m_axFramerOfficePreview);
                    }
                    m_axFramerOfficePreview.Dispose();
                    m_axFramerOfficePreview = null;
                }
            }
            catch (System.Runtime.InteropServices.COMException ex)
            {
                // Only COM errors are caught and logged here; any other exception goes up to the
                // caller's handler.
                MainUserControl.LogError(CLASS_NAME, "Remove_axFramerOfficePreview", ex);
            }
        }
        #endregion

        #region TryGetExistingExcelApplication
        /// <summary>
        /// Try getting an existing Excel application.
        /// </summary>
        /// <returns>An existing excel application, or null on failure.</returns>
        public Microsoft.Office.Interop.Excel.Application TryGetExistingExcelApplication()
        {
                // GetActiveObject looks for a running Excel in the running object table and throws
                // COMException when none is registered, which becomes null. A running object that
                // is not an Excel Application would throw InvalidCastException instead, which
                // reaches the caller's handler.
                try
                {
                    // Try getting the running instance.
                    // Throwing exception if not available.
                    object comObject = System.Runtime.InteropServices.Marshal.GetActiveObject("Excel.Application");

                    // Cast. Should be an excel application.
                    return (Microsoft.Office.Interop.Excel.Application)comObject;
                }
                catch (System.Runtime.InteropServices.COMException)
                {
                    // fail silently
                    return null;
                }
        }
        #endregion

        #region KillExcelOpenedWorkBook
        /// <summary>
        /// To kill i instance all opened Excel Worksheet
        /// </summary>
        public void KillExcelOpenedWorkBook()
        {
            try
            {
                Microsoft.Office.Interop.Excel.Application excelApplication = TryGetExistingExcelApplication();
                // Null means no running Excel, so there is nothing to close and the method
                // returns.
                if (excelApplication != null)
                {
                    object missing = System.Reflection.Missing.Value;

                    Microsoft.Office.Interop.Excel.Workbooks workbooks = excelApplication.Workbooks;

                    System.GC.Collect();

                    foreach (Microsoft.Office.Interop.Excel.Workbook workbook in workbooks)
                    {
                        string WorkBookPath = workbook.FullName;
                        // The folder is the full name up to the last backslash:
                        // "C:\Preview\book.xlsx" gives "C:\Preview". An unsaved workbook such as
                        // "Book1" has no backslash and is skipped.
                        int lastSeparatorIndex = WorkBookPath.LastIndexOf("\\");
                        if (lastSeparatorIndex < 0)
                        {
                            continue;
                        }
                        string folderPath = WorkBookPath.Substring(0, lastSeparatorIndex);
                        // The comparison is exact and case-sensitive. "C:\Preview" matches only a
                        // preview path stored exactly as "C:\Preview", not "C:\preview" or
                        // "C:\Preview\".
                        if (folderPath.Equals(MessageClass.str_AppFilePreviewPath))
                        {
                            // Passing true saves changes before closing. Only workbooks from the
                            // preview folder are closed; others in the same Excel stay open.
                            workbook.Close(true, missing, missing);
                        }
                    }
                }
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "KillExcelOpenedWorkBook", ex);
                // Any failure while listing or closing workbooks is logged, then every EXCEL
                // process is ended as a fallback.
                KillExcelInstanceIfWorkBookZFailure();

            }
        }
        #endregion

        #region KillExcelInstanceIfWorkBookZFailure
        /// <summary>
        /// Kill Excel.exe instance
        /// </summary>
        public void KillExcelInstanceIfWorkBookZFailure()
        {
            try
            {
                System.Diagnostics.Process[] p;
                p = System.Diagnostics.Process.GetProcesses();
                foreach (System.Diagnostics.Process clsProcess in p)
                {
                    // The match is on the exact, case-sensitive process name "EXCEL". It takes
                    // every such process on the machine, not only ones holding preview files.
                    if (clsProcess.ProcessName.Equals("EXCEL"))
                    {
                        // If Kill throws, for example when access is denied, the single catch
                        // below ends the loop, so later processes are not visited.
                        clsProcess.Kill();
                    }
                }
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ShowAttachmentPreview", ex);

            }
        }
        #endregion
        #endregion Excel upgrade

        #region ResetControl
        /// <summary>
        /// Method to reset the control to Original State
        /// </summary>
        internal override void ResetControl()
        {
            try
            {
                // The office host is hidden before removal so it vanishes at once, even if removal
                // throws a COM error that Remove_axFramerOfficePreview logs.
                if (m_axFramerOfficePreview != null)
                {
                    m_axFramerOfficePreview.Visible = false;
                    Remove_axFramerOfficePreview();
                }
                if (m_sysPDFPreview != null)
                {
                    m_sysPDFPreview.Visible = false;
                }
                if (m_webBrowserControl != null)
                {
                    m_webBrowserControl.Visible = false;
                }
                // base.ResetControl runs last, after all three hosts are hidden.
                base.ResetControl();
            }
            catch (System.Exception ex)
            {
                MainUserControl.LogError(CLASS_NAME, "ResetControl", ex);
            }
        }
        #endregion ResetControl

        #region Registar_Dll
        /// <summary>
        /// To Register the DSO Framer DLL
        /// </summary>
        /// <param name="filePath"></param>
        internal void Registar_Dll(string filePath)
        {
            try
            {

                // The path is quoted so spaces survive: "C:\Program Files\Tools\dsoframer.ocx"
                // becomes /s "C:\Program Files\Tools\dsoframer.ocx". The /s switch keeps regsvr32
                // from showing its result dialog.
                string arguments = "/s \"" + filePath + "\"";
                System.Diagnostics.Process regsvr32 = new System.Diagnostics.Process();
                regsvr32.StartInfo.FileName = "regsvr32.exe";
                regsvr32.StartInfo.Arguments = arguments;
                regsvr32.StartInfo.UseShellExecute = false;
                regsvr32.StartInfo.CreateNoWindow = true;
                regsvr32.StartInfo.RedirectStandardOutput = true;
                regsvr32.Start();
                // The exit code is not read and any exception is swallowed, so a failed
                // registration is not reported here.
                regsvr32.WaitForExit();
                regsvr32.Close();

            }
            catch (System.Exception)
            {

            }
        }
        #endregion Registar_Dll
        #endregion Office preview
        #endregion Methods
        /// <summary>
        /// Method to refresh the html preivew
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void m_webBrowserControl_Navigated(object sender, WebBrowserNavigatedEventArgs e)
        {
            // Wired in InitializeComponent to the designer-made browser. LoadViewDetails replaces
            // that browser before navigating, so this handler applies only if the first browser
            // itself navigates; it then refreshes once and unhooks itself.
            m_webBrowserControl.Refresh();

            m_webBrowserControl.ScriptErrorsSuppressed = true;
            //Unwire the all events
            m_webBrowserControl.Navigated -= new WebBrowserNavigatedEventHandler(m_webBrowserControl_Navigated);
        }
    }
}

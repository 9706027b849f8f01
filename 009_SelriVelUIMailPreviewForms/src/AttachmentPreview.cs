using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using MailExaminer.UserControls;
using System.IO;
using System.Reflection;
using System.Diagnostics;
using System.Collections.Specialized;
using SelriVel.UI.MailViewer.Forms;
using Microsoft.Win32;

namespace SelriVel.UI.MailPreview.Forms
{
    internal class AttachmentPreview : Form
    {
        private System.ComponentModel.IContainer components;
        public System.Windows.Forms.WebBrowser webBrowser_AttachmentPreview;
        private System.Windows.Forms.Panel pnlBack;
        private AxDSOFramer.AxFramerControl axFramerControl1;
        internal static OfficeComponentVersion OFFICEINSTALLED;
        private string m_AttachmentPath;
        private string m_strAttchmentName;
        private MailControl.PreviewAttachmentInControl m_prevAttachInControl;
        public static ListDictionary m_objListDictionaryExtension;
        public MailExaminer.UserControls.SysPDFPreview m_objPdfPreviewControl;
        public byte[] m_objAttachmentByteArray;

        #region SystemDefinedMethods_Declaration

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AttachmentPreview));
            this.webBrowser_AttachmentPreview = new System.Windows.Forms.WebBrowser();
            this.pnlBack = new System.Windows.Forms.Panel();
            this.axFramerControl1 = new AxDSOFramer.AxFramerControl();
            this.pnlBack.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axFramerControl1)).BeginInit();
            this.SuspendLayout();
            // 
            // webBrowser_AttachmentPreview
            // 
            this.webBrowser_AttachmentPreview.AllowWebBrowserDrop = false;
            this.webBrowser_AttachmentPreview.Dock = System.Windows.Forms.DockStyle.Fill;
            this.webBrowser_AttachmentPreview.IsWebBrowserContextMenuEnabled = false;
            this.webBrowser_AttachmentPreview.Location = new System.Drawing.Point(0, 0);
            this.webBrowser_AttachmentPreview.Margin = new System.Windows.Forms.Padding(0);
            this.webBrowser_AttachmentPreview.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser_AttachmentPreview.Name = "webBrowser_AttachmentPreview";
            this.webBrowser_AttachmentPreview.Size = new System.Drawing.Size(794, 572);
            this.webBrowser_AttachmentPreview.TabIndex = 0;
            this.webBrowser_AttachmentPreview.Navigating += new System.Windows.Forms.WebBrowserNavigatingEventHandler(this.webBrowser_AttachmentPreview_Navigating);
            // 
            // pnlBack
            // 
            this.pnlBack.Controls.Add(this.webBrowser_AttachmentPreview);
            this.pnlBack.Controls.Add(this.axFramerControl1);
            this.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlBack.Location = new System.Drawing.Point(0, 0);
            this.pnlBack.Margin = new System.Windows.Forms.Padding(0);
            this.pnlBack.Name = "pnlBack";
            this.pnlBack.Size = new System.Drawing.Size(794, 572);
            this.pnlBack.TabIndex = 1;
            // 
            // axFramerControl1
            // 
            this.axFramerControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axFramerControl1.Enabled = true;
            this.axFramerControl1.Location = new System.Drawing.Point(0, 0);
            this.axFramerControl1.Name = "axFramerControl1";
            this.axFramerControl1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axFramerControl1.OcxState")));
            this.axFramerControl1.Size = new System.Drawing.Size(794, 572);
            this.axFramerControl1.TabIndex = 1;
            // 
            // AttachmentPreview
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(794, 572);
            this.Controls.Add(this.pnlBack);
            this.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "AttachmentPreview";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Attachment Preview";
            this.Load += new System.EventHandler(AttachmentPreview_Load);
            this.pnlBack.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.axFramerControl1)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion SystemDefinedMethods_Declaration

        #region UserDefinedMethods
        /// <summary>
        /// Registration is tested by creating the COM class. Any failure counts as "not
        /// registered". The path argument is not used by the check.
        /// </summary>
        private bool IsDsoFramerDllRegistered(string DllPath)
        {
            bool blnFlag = false;
            try
            {
                DSOFramer.FramerControlClass FControl = new DSOFramer.FramerControlClass();
                blnFlag = true;
            }
            catch (Exception excp)
            { }
            return blnFlag;
        }

        /// <summary>
        /// Runs regsvr32 silently ("/s") with the path quoted, so a path with spaces stays one
        /// argument, and blocks until it exits. Failures, including a failed registration, are
        /// ignored.
        /// </summary>
        internal void Registar_Dlls(string filePath)
        {
            try
            {
                string arguments = "/s " + "\"" + filePath + "\"";
                Process processHTMLREG = new Process();
                processHTMLREG.StartInfo.FileName = "regsvr32.exe";
                processHTMLREG.StartInfo.Arguments = arguments;
                processHTMLREG.StartInfo.UseShellExecute = false;
                processHTMLREG.StartInfo.CreateNoWindow = true;
                processHTMLREG.StartInfo.RedirectStandardOutput = true;
                processHTMLREG.Start();
                processHTMLREG.WaitForExit();
                processHTMLREG.Close();
            }
            catch (Exception ex)
            { }
        }
        public AttachmentPreview(string SelectedAttachmentName, string AttachmentPath, MailControl.PreviewAttachmentInControl prevAttachInControl, byte[] p_objAttachmentByteArray)
        {
            try
            {
                try
                {
                    // Registration has to happen before InitializeComponent, because it creates
                    // the ActiveX framer control. Any failure here is swallowed, and the form can
                    // then be left without its controls.
                    RegisterDsoFramerDllIfNotRegistered();
                    this.InitializeComponent();
                }
                catch
                {
                }
                this.Text = this.Text + "(" + SelectedAttachmentName + ")";
                this.m_prevAttachInControl = prevAttachInControl;
                this.m_AttachmentPath = AttachmentPath;
                this.m_strAttchmentName = SelectedAttachmentName;
                this.m_objAttachmentByteArray = p_objAttachmentByteArray;
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "AttachmentPreview", excp);
            }
            finally
            {
                // Only the parameter is cleared. The field still holds the array.
                p_objAttachmentByteArray = null;
            }
        }

        /// <summary>
        /// The OCX is expected in the same folder as the executing assembly.
        /// </summary>
        internal void RegisterDsoFramerDllIfNotRegistered()
        {
            string strPath = null;
            strPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            strPath = strPath.Trim();
            strPath = strPath + @"\dsoframer.ocx";
            if (!IsDsoFramerDllRegistered(strPath))
                Registar_Dlls(strPath);
        }

        /// <summary>
        /// Every character invalid in a file name becomes '_'. The result is then cut to 250
        /// characters, and the cut can drop the extension of a long name. A null name gives a
        /// NullReferenceException that is caught, and null is returned.
        /// </summary>
        public string RemoveInvalidCharsFromFileName(string filename)
        {
            string sanitisedNamePart = filename;
            try
            {

                foreach (char invalidFileNameChar in Path.GetInvalidFileNameChars())
                {
                    sanitisedNamePart = sanitisedNamePart.Replace(invalidFileNameChar, '_');
                }
                if (sanitisedNamePart.Length > 250)
                    sanitisedNamePart = sanitisedNamePart.Substring(0, 250);
            }
            catch (Exception ex)
            {

            }
            return sanitisedNamePart;
        }


        private void AttachmentPreview_Load(object sender, EventArgs e)
        {
            string stheSelectedAttachmentFileExtension = null;
            try
            {
                try
                {
                    #region Checking whether is file is any of the types docx,xlsx,pptx..

                    //Check if the dso is registered or not
                    RegisterDsoFramerDllIfNotRegistered();
                    // This writes the no-preview GIF beside the executable if it is not there yet,
                    // before either early return below can need the image.
                    CreateNOpreviewAvailable();
                    // A null byte array means there is nothing to preview. The panel's controls
                    // are removed and only the no-preview image is shown.
                    if (m_objAttachmentByteArray == null)
                    {
                        this.pnlBack.Controls.Clear();
                        this.pnlBack.BackgroundImage = Image.FromFile(MessageClass.str_Image_NoPreviewAvailableFilePath);
                        this.pnlBack.BackColor = Color.White;
                        this.pnlBack.BackgroundImageLayout = ImageLayout.Stretch;
                        this.pnlBack.Visible = true;
                        return;
                    }
                    // The name is sanitised before the extension is taken, so any invalid
                    // character inside the extension is also replaced with '_'.
                    m_strAttchmentName = RemoveInvalidCharsFromFileName(m_strAttchmentName);
                    string strSplittedExt = m_strAttchmentName;
                    // Splitting at the last dot means "report.final.pdf" gives ".pdf".
                    if (strSplittedExt.Contains("."))
                    {
                        strSplittedExt = strSplittedExt.Substring(strSplittedExt.LastIndexOf('.'));
                    }
                    else
                    {
                        strSplittedExt = m_strAttchmentName;
                    }
                    stheSelectedAttachmentFileExtension = strSplittedExt;
                    // The extension keeps its leading dot and is upper-cased before lookup, so the
                    // supported list must hold entries like ".DOCX". A name without a dot is
                    // looked up whole.
                    if (!(MailControl.m_objSupportedExtention.Contains(stheSelectedAttachmentFileExtension.ToUpper())))
                    {
                        this.pnlBack.Controls.Clear();
                        this.pnlBack.BackgroundImage = Image.FromFile(MessageClass.str_Image_NoPreviewAvailableFilePath);
                        this.pnlBack.BackColor = Color.White;
                        this.pnlBack.BackgroundImageLayout = ImageLayout.Stretch;
                        this.pnlBack.Visible = true;
                        return;
                    }
                    #endregion
                }
                catch (Exception excp)
                {
                    MessageClass.m_objLogFile.LogError("AttachmentPreview", "AttachmentPreview_Load", excp);
                }

                // This check is reached even when the block above logged an exception. In that
                // case stheSelectedAttachmentFileExtension may still be null.
                if (this.m_prevAttachInControl == MailControl.PreviewAttachmentInControl.Unknown)
                {
                    this.webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                }
                else if (this.m_prevAttachInControl == MailControl.PreviewAttachmentInControl.ActivexControl)
                {
                    string stroutFilePath = string.Empty;
                    stroutFilePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                    stroutFilePath = stroutFilePath.Trim();
                    stroutFilePath = stroutFilePath + @"\dsoframer.ocx";
                    this.webBrowser_AttachmentPreview.Visible = false;
                    this.axFramerControl1.Menubar = false;
                    this.axFramerControl1.MenuAccelerators = false;
                    this.axFramerControl1.Toolbars = true;
                    this.axFramerControl1.Titlebar = false;
                    bool blnIsMSOfficeFile = IsFileOfTypeMSOffice(m_AttachmentPath);
                    #region Opening the Ms office attachments
                    if (blnIsMSOfficeFile)
                    {
                        bool blnWord2007Installed = false;
                        bool blnExcel2007Installed = false;
                        bool blnPPT2007Installed = false;

                        // Installed Office versions are looked up again on every preview load and
                        // stored in the shared static field. Each lookup reads the registry.
                        OFFICEINSTALLED = new OfficeComponentVersion(GetOfficeComponentPath(OfficeComponent.WORD2003ORBELOW), GetOfficeComponentPath(OfficeComponent.EXCEL2003ORBELOW), GetOfficeComponentPath(OfficeComponent.PPT2003ORBELOW));

                        MSOfficeFileDetails objMSFileDetails = GetMSOfficeFileVersionAndType(m_AttachmentPath);
                        if (objMSFileDetails != null)
                        {

                            try
                            {
                                axFramerControl1.ActivationPolicy = DSOFramer.dsoActivationPolicy.dsoKeepUIActiveOnAppDeactive;
                            }
                            catch (Exception ex)
                            { }
                            if (objMSFileDetails.FileType == MSOfficeFileType.Word)
                            {
                                if (OFFICEINSTALLED.word != OfficeComponent.NONE)
                                {
                                    switch (OFFICEINSTALLED.word)
                                    {
                                        case OfficeComponent.WORD2007ORABOVE:
                                            {
                                                blnWord2007Installed = true;
                                                break;
                                            }
                                    }
                                    // A 2007-format file with only an older Word installed shows
                                    // the no-preview image. A 2003-format file is opened in the
                                    // framer control whichever Word version is found. A file with
                                    // any other version value gets no viewer set here at all.
                                    if (objMSFileDetails.OfficeVersion == OfficeComponent.WORD2007ORABOVE)
                                    {
                                        if (blnWord2007Installed)
                                        {

                                            axFramerControl1.Open(m_AttachmentPath);
                                            // The panel is disabled after the document opens, so
                                            // the user cannot interact with or edit the hosted
                                            // document.
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Visible = false;
                                            this.webBrowser_AttachmentPreview.Visible = true;
                                            this.webBrowser_AttachmentPreview.Navigate(MessageClass.str_Image_NoPreviewAvailableFilePath);
                                        }
                                    }
                                    else if (objMSFileDetails.OfficeVersion == OfficeComponent.WORD2003ORBELOW)
                                    {
                                        if (blnWord2007Installed)
                                        {

                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                    }
                                }
                                else
                                {
                                    // With no Word installation found, the file is handed to the
                                    // browser instead of the framer control.
                                    axFramerControl1.Visible = false;
                                    this.webBrowser_AttachmentPreview.Visible = true;
                                    this.webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                                }
                            }
                            else if (objMSFileDetails.FileType == MSOfficeFileType.Excel)
                            {
                                if (OFFICEINSTALLED.excel != OfficeComponent.NONE)
                                {
                                    switch (OFFICEINSTALLED.excel)
                                    {
                                        case OfficeComponent.EXCEL2007ORABOVE:
                                            {
                                                blnExcel2007Installed = true;
                                                break;
                                            }
                                    }

                                    if (objMSFileDetails.OfficeVersion == OfficeComponent.EXCEL2007ORABOVE)
                                    {
                                        if (blnExcel2007Installed)
                                        {
                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Visible = false;
                                            this.webBrowser_AttachmentPreview.Visible = true;
                                            this.webBrowser_AttachmentPreview.Navigate(MessageClass.str_Image_NoPreviewAvailableFilePath);
                                        }
                                    }
                                    else if (objMSFileDetails.OfficeVersion == OfficeComponent.EXCEL2003ORBELOW)
                                    {
                                        if (blnExcel2007Installed)
                                        {
                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                    }
                                }
                                else
                                {
                                    axFramerControl1.Visible = false;
                                    this.webBrowser_AttachmentPreview.Visible = true;
                                    this.webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                                }
                            }

                            else if (objMSFileDetails.FileType == MSOfficeFileType.Powerpoint)
                            {
                                if (OFFICEINSTALLED.ppt != OfficeComponent.NONE)
                                {
                                    switch (OFFICEINSTALLED.ppt)
                                    {
                                        case OfficeComponent.PPT2007ORABOVE:
                                            {
                                                blnPPT2007Installed = true;
                                                break;
                                            }
                                    }
                                    if (objMSFileDetails.OfficeVersion == OfficeComponent.PPT2007ORABOVE)
                                    {
                                        if (blnPPT2007Installed)
                                        {

                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Visible = false;
                                            this.webBrowser_AttachmentPreview.Visible = true;
                                            this.webBrowser_AttachmentPreview.Navigate(MessageClass.str_Image_NoPreviewAvailableFilePath);
                                        }
                                    }
                                    else if (objMSFileDetails.OfficeVersion == OfficeComponent.PPT2003ORBELOW)
                                    {
                                        if (blnPPT2007Installed)
                                        {

                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                        else
                                        {
                                            axFramerControl1.Open(m_AttachmentPath);
                                            this.pnlBack.Enabled = false;
                                        }
                                    }
                                }
                                else
                                {
                                    axFramerControl1.Visible = false;
                                    this.webBrowser_AttachmentPreview.Visible = true;
                                    this.webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                                }
                            }
                        }
                        else
                        {
                            axFramerControl1.Visible = false;
                            this.webBrowser_AttachmentPreview.Visible = true;
                            this.webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                        }
                    }
                    #endregion
                    #region Opening pdf attachments
                    else
                    {
                        // A non-Office file that reached this point has an extension in the
                        // supported list. PDFs go to the PDF control, and everything else goes to
                        // the browser.
                        if (stheSelectedAttachmentFileExtension.ToLower().Equals(".pdf"))
                        {

                            #region loading the file in the pdf preview control
                            try
                            {
                                this.pnlBack.Controls.Clear();
                                // The PDF control is created once per form and reused on any later
                                // load. Every load still clears the panel first, so the control
                                // added here is removed again on the next call.
                                if (this.m_objPdfPreviewControl == null)
                                {
                                    this.m_objPdfPreviewControl = new MailExaminer.UserControls.SysPDFPreview();
                                    this.pnlBack.Controls.Add(m_objPdfPreviewControl);
                                    webBrowser_AttachmentPreview.Visible = false;
                                    axFramerControl1.Visible = false;
                                    m_objPdfPreviewControl.Visible = true;
                                }
                                if (webBrowser_AttachmentPreview != null)
                                {
                                    webBrowser_AttachmentPreview.Visible = false;
                                }
                                if (axFramerControl1 != null)
                                {
                                    axFramerControl1.Visible = false;
                                }
                                m_objPdfPreviewControl.Visible = true;
                                this.pnlBack.Dock = DockStyle.Fill;
                                m_objPdfPreviewControl.Dock = DockStyle.Fill;
                                m_objPdfPreviewControl.FullPath = m_AttachmentPath;
                                m_objPdfPreviewControl.PreviewFolderPath = MailControl.m_strPreViewFolderPath;
                                // The byte array is assigned after the paths, in case the control
                                // reads FullPath or PreviewFolderPath when it receives the bytes.
                                m_objPdfPreviewControl.FileByteArray = m_objAttachmentByteArray;
                            }
                            catch (Exception excp)
                            { MessageClass.m_objLogFile.LogError("AttachmentPreview", "AttachmentPreview_Load", excp); }
                            #endregion
                        }

                        else
                        {
                            if (m_objPdfPreviewControl != null)
                            {
                                m_objPdfPreviewControl.Visible = false;
                            }
                            if (axFramerControl1 != null)
                            {
                                // The framer control is taken out of the panel rather than only
                                // hidden, so it cannot cover the browser, which is docked to fill
                                // the same panel.
                                this.pnlBack.Controls.Remove(axFramerControl1);
                                axFramerControl1.Visible = false;
                            }
                            webBrowser_AttachmentPreview.Visible = true;
                            webBrowser_AttachmentPreview.Dock = System.Windows.Forms.DockStyle.Fill;
                            webBrowser_AttachmentPreview.ScriptErrorsSuppressed = true;
                            // The handler is attached just before navigation and removes itself
                            // after the first Navigated event, so the Refresh runs only once.
                            webBrowser_AttachmentPreview.Navigated += new WebBrowserNavigatedEventHandler(webBrowser_AttachmentPreview_Navigated);
                            webBrowser_AttachmentPreview.Navigate(m_AttachmentPath);
                        }
                    }
                    #endregion
                }
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "AttachmentPreview_Load", excp);
            }
            finally
            {
                // Runs on every exit path, including the early returns, so that the flag set to
                // false by showProcess is always cleared.
                MessageClass.obj_isCopyDone = true;
            }
        }

        /// <summary>
        /// Refreshes once after the first navigation completes, then detaches itself.
        /// </summary>
        private void webBrowser_AttachmentPreview_Navigated(object sender, WebBrowserNavigatedEventArgs e)
        {
            webBrowser_AttachmentPreview.Refresh();
            webBrowser_AttachmentPreview.Navigated -= new WebBrowserNavigatedEventHandler(webBrowser_AttachmentPreview_Navigated);
        }

        public void CreateNOpreviewAvailable()
        {
            byte[] btArr_NoPreviewAvailable = null;
            try
            {
                btArr_NoPreviewAvailable = MessageClass.NoPreviewAvailableBytes;
                // The GIF is written only when missing, next to the executing assembly. An
                // existing file is never overwritten.
                if (!System.IO.File.Exists(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\NoPreviewAvailable.gif"))
                {
                    System.IO.FileStream objFileStram = new System.IO.FileStream(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\NoPreviewAvailable.gif", System.IO.FileMode.Create);
                    objFileStram.Write(btArr_NoPreviewAvailable, 0, btArr_NoPreviewAvailable.Length);
                    objFileStram.Close();
                }
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "CreateNOpreviewAvailable", excp);
            }
            finally
            {
                btArr_NoPreviewAvailable = null;
            }
        }

        internal void showProcess()
        {
            try
            {
                MessageClass.obj_isCopyDone = false;
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "showProcess", excp);
            }
        }

        /// <summary>
        /// Maps an extension, without its dot and case-insensitive, to its application and format
        /// generation. It returns null for a null path, a path with no extension, or an extension
        /// not in the table. Keys must match the list in IsFileOfTypeMSOffice.
        /// </summary>
        private MSOfficeFileDetails GetMSOfficeFileVersionAndType(string FilePath)
        {
            Dictionary<string, MSOfficeFileDetails> objDictionayFileDetails = new Dictionary<string, MSOfficeFileDetails>();
            MSOfficeFileDetails objFileDetails = null;
            try
            {
                #region assigning list of file extensions 

                objDictionayFileDetails.Add("docx", new MSOfficeFileDetails("docx", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                objDictionayFileDetails.Add("docm", new MSOfficeFileDetails("docm", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                objDictionayFileDetails.Add("dotx", new MSOfficeFileDetails("dotx", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                objDictionayFileDetails.Add("dotm", new MSOfficeFileDetails("dotm", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));

                objDictionayFileDetails.Add("xlsx", new MSOfficeFileDetails("xlsx", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xlsm", new MSOfficeFileDetails("xlsm", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xltx", new MSOfficeFileDetails("xltx", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xltm", new MSOfficeFileDetails("xltm", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xlsb", new MSOfficeFileDetails("xlsb", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xlam", new MSOfficeFileDetails("xlam", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                objDictionayFileDetails.Add("xll", new MSOfficeFileDetails("xll", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));

                objDictionayFileDetails.Add("pptx", new MSOfficeFileDetails("pptx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("pptm", new MSOfficeFileDetails("pptm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("potx", new MSOfficeFileDetails("potx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("potm", new MSOfficeFileDetails("potm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("ppam", new MSOfficeFileDetails("ppam", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("ppsx", new MSOfficeFileDetails("ppsx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                objDictionayFileDetails.Add("ppsm", new MSOfficeFileDetails("ppsm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));


                // for 2003 and below
                objDictionayFileDetails.Add("doc", new MSOfficeFileDetails("doc", MSOfficeFileType.Word, OfficeComponent.WORD2003ORBELOW));
                // "xls" and "csv" are registered as 2003-or-below Excel formats, and there is no
                // "dot" or "pot" entry.
                objDictionayFileDetails.Add("ppt", new MSOfficeFileDetails("ppt", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2003ORBELOW));

                objDictionayFileDetails.Add("csv", new MSOfficeFileDetails("csv", MSOfficeFileType.Excel, OfficeComponent.EXCEL2003ORBELOW));
                objDictionayFileDetails.Add("xls", new MSOfficeFileDetails("xls", MSOfficeFileType.Excel, OfficeComponent.EXCEL2003ORBELOW));
                #endregion

            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "isMSOfficeFileOfVersion2007", excp);
            }
            try
            {
                if (string.IsNullOrEmpty(FilePath))
                {
                    throw new Exception("File Path is null.");
                }
                string strExtension = Path.GetExtension(FilePath);

                if (string.IsNullOrEmpty(strExtension))
                {
                    throw new Exception("Invalid File. File does not have any extension");
                }
                strExtension = strExtension.TrimStart('.');
                if (objDictionayFileDetails.ContainsKey(strExtension.ToLower()))
                {
                    objFileDetails = objDictionayFileDetails[strExtension.ToLower()];
                }
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "isMSOfficeFileOfVersion2007", excp);
            }
            return objFileDetails;
        }

        /// <summary>
        /// The extension is compared case-insensitively, without its dot, against the same set of
        /// keys used in GetMSOfficeFileVersionAndType. A name in one list but not the other would
        /// pass this check but give null details.
        /// </summary>
        private bool IsFileOfTypeMSOffice(string FilePath)
        {
            string[] strList_MSOfficeDocs = { "docx", "docm", "dotx", "dotm", "xlsx", "xlsm", "xltx", "xltm", "xlsb", "xlam", "xll", "pptx", "pptm", "potx", "potm", "ppam", "ppsx", "ppsm", "doc", "ppt", "csv", "xls" };
            bool blnIsMSOfficeFile = false;
            try
            {
                if (string.IsNullOrEmpty(FilePath))
                {
                    throw new Exception("File Path is null.");
                }
                string strExtension = Path.GetExtension(FilePath);
                if (string.IsNullOrEmpty(strExtension))
                {
                    throw new Exception("Invalid File. File does not have any extension");
                }
                strExtension = strExtension.TrimStart('.');


                for (int i = 0; i < strList_MSOfficeDocs.Length; i++)
                {
                    try
                    {
                        if (strList_MSOfficeDocs[i] != "")
                        {
                            if (strList_MSOfficeDocs[i].ToLower() == strExtension.ToLower())
                            {
                                blnIsMSOfficeFile = true;
                                break;
                            }
                        }
                    }
                    catch (Exception excp)
                    {
                        MessageClass.m_objLogFile.LogError("AttachmentPreview", "IsFileOfTypeMSOffice", excp);
                    }

                }
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "IsFileOfTypeMSOffice", excp);
            }
            return blnIsMSOfficeFile;
        }
        #region newly added to get the path of OFFICE Applications

        /// <summary>
        /// Takes one of the three *2003ORBELOW values to choose the executable. It returns the
        /// detected variant (2003-or-below or 2007-or-above) for that application, or NONE. Any
        /// other input leaves the executable name empty, so the lookup opens the App Paths key
        /// itself.
        /// </summary>
        private OfficeComponent GetOfficeComponentPath(OfficeComponent p_officeComponent)
        {
            string strOfficeInstallationPath = string.Empty;
            string strOfficeExecutableName = string.Empty;

            try
            {
                switch (p_officeComponent)
                {
                    case OfficeComponent.WORD2003ORBELOW:
                        {
                            strOfficeExecutableName = "winword.exe";
                            break;
                        }
                    case OfficeComponent.EXCEL2003ORBELOW:
                        {
                            strOfficeExecutableName = "excel.exe";
                            break;
                        }
                    case OfficeComponent.PPT2003ORBELOW:
                        {
                            strOfficeExecutableName = "powerpnt.exe";
                            break;
                        }
                }
                // The current-user App Paths key is read first. The local-machine key is read only
                // when that lookup gave no path.
                RegistryKey rkStartExe = Registry.CurrentUser;
                #region lookup current user key
                try
                {
                    rkStartExe = rkStartExe.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\App Paths\" + strOfficeExecutableName, false);
                    if (rkStartExe != null)
                    {
                        // GetValue returns null when the key exists but has no "Path" value.
                        // ToString then throws, and the catch below logs it and falls through to
                        // the next hive.
                        strOfficeInstallationPath = rkStartExe.GetValue("Path").ToString();
                    }
                }
                catch (Exception ex)
                {
                    MessageClass.m_objLogFile.LogError("AttachmentPreview", "GetOfficeComponentPath", ex);
                }
                #endregion
                #region lookup local machine registry
                rkStartExe = Registry.LocalMachine;
                if (string.IsNullOrEmpty(strOfficeInstallationPath))
                {
                    try
                    {
                        rkStartExe = rkStartExe.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\App Paths\" + strOfficeExecutableName, false);
                        if (rkStartExe != null)
                        {
                            strOfficeInstallationPath = rkStartExe.GetValue("Path").ToString();
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageClass.m_objLogFile.LogError("AttachmentPreview", "GetOfficeComponentPath", ex);
                    }
                }
                #endregion


                // Only the key left in rkStartExe is closed. When the current-user key was opened,
                // it is replaced by Registry.LocalMachine at the next step and is never closed
                // here.
                if (rkStartExe != null)
                {
                    rkStartExe.Close();
                }
            }
            catch (Exception excp)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "GetOfficeComponentPath", excp);
                return OfficeComponent.NONE;
            }

            if ((!string.IsNullOrEmpty(strOfficeInstallationPath)))
            {
                string strVersion = string.Empty;

                int intVersion = 0;
                strOfficeInstallationPath = strOfficeInstallationPath.TrimEnd('\\');
                if (strOfficeInstallationPath.LastIndexOf('\\') != -1)
                {
                    // Takes the last folder of the App Paths "Path" value as the version source. A
                    // folder named "OFFICE" is treated as version 11, and the last two characters
                    // of any other name are parsed, so "Office12" gives 12 and "Office16" gives
                    // 16. A name shorter than two characters, or one that does not end in digits,
                    // leaves intVersion at 0, which counts as the 2003-or-below variant.
                    strVersion = strOfficeInstallationPath.Substring(strOfficeInstallationPath.LastIndexOf('\\'));
                    strVersion = strVersion.Trim('\\');
                    if (strVersion.ToUpper() == "OFFICE")
                    {
                        strVersion = "11";
                    }
                    try
                    {
                        if (strVersion.Length >= 2)
                        {
                            strVersion = strVersion.Substring(strVersion.Length - 2);
                            intVersion = Convert.ToInt32(strVersion);
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageClass.m_objLogFile.LogError("AttachmentPreview", "GetOfficeComponentPath", ex);
                    }
                    switch (p_officeComponent)
                    {
                        case OfficeComponent.WORD2003ORBELOW:
                            {
                                // Version 12 or higher maps to the 2007-or-above component.
                                // Anything lower, including an unparsed 0, maps to the
                                // 2003-or-below component for the same application.
                                if (intVersion >= 12)
                                {
                                    return OfficeComponent.WORD2007ORABOVE;
                                }

                                return OfficeComponent.WORD2003ORBELOW;
                            }
                        case OfficeComponent.EXCEL2003ORBELOW:
                            {
                                if (intVersion >= 12)
                                {
                                    return OfficeComponent.EXCEL2007ORABOVE;
                                }

                                return OfficeComponent.EXCEL2003ORBELOW;
                            }
                        case OfficeComponent.PPT2003ORBELOW:
                            {
                                if (intVersion >= 12)
                                {
                                    return OfficeComponent.PPT2007ORABOVE;
                                }

                                return OfficeComponent.PPT2003ORBELOW;
                            }
                    }

                }
            }
            // NONE is returned when no App Paths entry exists in either hive, or when the stored
            // path has no backslash. Callers treat NONE as "application not installed".
            return OfficeComponent.NONE;
        }
        #endregion
        private void webBrowser_AttachmentPreview_Navigating(object sender, WebBrowserNavigatingEventArgs e)
        {
            try
            {
                string strUrl = e.Url.ToString();
                // A cancelled navigation or a DNS error page from the browser is replaced by the
                // no-preview image.
                if (strUrl.StartsWith("res://ieframe.dll/navcancl.htm") || strUrl.StartsWith("res://ieframe.dll/dnserror"))
                {
                    e.Cancel = true;
                    webBrowser_AttachmentPreview.Navigate(MessageClass.str_Image_NoPreviewAvailableFilePath);
                }
            }
            catch (Exception ex)
            {
                MessageClass.m_objLogFile.LogError("AttachmentPreview", "webBrowser_AttachmentPreview_Navigating", ex);
            }
        }
        #endregion

        internal class OfficeComponentVersion
        {
            internal OfficeComponent word;
            internal OfficeComponent excel;
            internal OfficeComponent ppt;

            internal OfficeComponentVersion(OfficeComponent word, OfficeComponent excel, OfficeComponent ppt)
            {
                this.word = word;
                this.excel = excel;
                this.ppt = ppt;
            }
        }

        internal class MSOfficeFileDetails
        {
            internal string extension = string.Empty;
            internal MSOfficeFileType FileType;
            /// <summary>
            /// The initial value is replaced in every constructor call.
            /// </summary>
            internal OfficeComponent OfficeVersion = OfficeComponent.EXCEL2007ORABOVE;

            internal MSOfficeFileDetails(string ext, MSOfficeFileType filetype, OfficeComponent officeVer)
            {
                extension = ext;
                FileType = filetype;
                OfficeVersion = officeVer;
            }
        }

        internal enum MSOfficeFileType
        {
            Word = 0,
            Powerpoint = 1,
            Excel = 2,
        }

        /// <summary>
        /// The numeric values identify both the application and its format generation. NONE (0)
        /// means the application was not found.
        /// </summary>
        internal enum OfficeComponent
        {
            NONE = 0,
            WORD2003ORBELOW = 1,
            WORD2007ORABOVE = 2,
            EXCEL2003ORBELOW = 3,
            EXCEL2007ORABOVE = 4,
            PPT2003ORBELOW = 5,
            PPT2007ORABOVE = 6,
        }
    }
}

#region Using Directives
using System;
using System.IO;
using System.Collections.Generic;
using TORTEZA.SysMessagingItems;
using Application = Microsoft.Office.Interop.Excel.Application;
#endregion Using Directives

namespace SysFramework.Widgets.BriroNex.TabPages.Presenter
{
    /// <summary>
    /// Presenter for the attachment preview tab: writes the selected attachment into the preview
    /// folder and reports its path, extension and whether the installed office suite can open it.
    /// </summary>
    class NormalAttachmentViewPresenter : ViewPresenter
    {
        #region Private Data Members

        private String CLASS_NAME;
        #endregion Private Data Members

        #region Constructors
        public NormalAttachmentViewPresenter()
        {
            // Set before the reflection call so the catch below still has a name to log under.
            CLASS_NAME = "NormalAttachmentViewPresenter";

            try
            {
                CLASS_NAME = Convert.ToString(this.GetType().Name);
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "Constructor", objEx);
            }
        }
        #endregion

        #region Protected/Public Methods

        #region Initialize
        /// <summary>
        /// Returns the PreviewAttachmentsDetails built by WriteAttachmentArrayInFile, or null if
        /// the cast fails or the attachment is rejected before details are created. The bool result
        /// of the write is ignored here.
        /// </summary>
        internal override Object InitViewDetails(Object p_objectToView)
        {
            Attachment p_objAttachment = null;
            PreviewAttachmentsDetails attachmnetDetails=null;
            try
            {
                // A non-Attachment argument throws InvalidCastException, which is logged, and null
                // is returned.
                p_objAttachment = (Attachment)p_objectToView;

                WriteAttachmentArrayInFile(p_objAttachment, out attachmnetDetails);
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "InitViewDetails", objEx);
            }
            finally
            {
                p_objectToView = null;
                p_objAttachment = null;
            }
            return attachmnetDetails;
        }
        #endregion

        #region Check MS Office Files
        /// <summary>
        /// This function is used to check the the file is MS Office file.
        /// </summary>
        private bool IsFileOfTypeMSOffice(string FilePath)
        {
            // Stays false on a null path, on a path without an extension, or on an extension not
            // in the list; those errors are logged, not thrown.
            bool isMSOfficeFile = false;

            string[] extension = {

                                     "docx",
                                     "docm",
                                     "dotx",
                                     "dotm",
                                     "xlsx",
                                     "xlsm",
                                     "xltx",
                                     "xltm",
                                     "xlsb",
                                     "xlam",
                                     "xll",
                                     "pptx",
                                     "pptm",
                                     "potx",
                                     "potm",
                                     "ppam",
                                     "ppsx",
                                     "ppsm",
                                     "doc",
                                     "xls",
                                     "csv",
                                     "ppt"
                                 };
            string fileextension;

            try
            {
                if (string.IsNullOrEmpty(FilePath))
                {
                    throw new Exception("File Path is null.");
                }

                // Path.GetExtension keeps the leading dot, so "report.DOCX" gives ".DOCX"; the dot
                // is trimmed and the comparison ignores case.
                fileextension = Path.GetExtension(FilePath);

                if (string.IsNullOrEmpty(fileextension))
                {
                    throw new Exception("Invalid File. File does not have any extension");
                }
                else
                {
                    fileextension = fileextension.TrimStart('.');
                }

                for (int i = 0; i < extension.Length; i++)
                {
                    try
                    {
                        if (extension[i] != "" && (extension[i].ToLower() == fileextension.ToLower()))
                        {
                            isMSOfficeFile = true;
                            break;
                        }
                    }
                    catch (Exception objEx1)
                    {
                        MainUserControl.LogError(CLASS_NAME, "IsFileOfTypeMSOffice", objEx1);
                    }
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "IsFileOfTypeMSOffice", objEx);
            }

            return isMSOfficeFile;
        }

        /// <summary>
        /// The *2003ORBELOW values double as requests to GetOfficeComponentPath for the component
        /// whose version is to be detected.
        /// </summary>
        internal enum OfficeComponent
        {
            NONE,
            WORD2003ORBELOW,
            WORD2007ORABOVE,
            EXCEL2003ORBELOW,
            EXCEL2007ORABOVE,
            PPT2003ORBELOW,
            PPT2007ORABOVE
        }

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

        /// <summary>
        /// Static and rebuilt by every CheckIsOfficeFile call that passes the extension check, so
        /// it holds the registry result from the latest such call for all instances.
        /// </summary>
        internal static OfficeComponentVersion OFFICEINSTALLED;

        /// <summary>
        /// This function is used to get Office component path.
        /// </summary>
        private OfficeComponent GetOfficeComponentPath(OfficeComponent p_officeComponent)
        {
            string _installationPath = string.Empty;
            string _executableName = string.Empty;
            Microsoft.Win32.RegistryKey key;
            string _officeVersion;
            int _officeVersionOnSystem;

            try
            {
                // Any value other than the three *2003ORBELOW members leaves _executableName empty, so the
                // lookup opens the App Paths key itself and the final switch returns NONE.
                switch (p_officeComponent)
                {
                    case OfficeComponent.WORD2003ORBELOW:
                        _executableName = "winword.exe";
                        break;
                    case OfficeComponent.EXCEL2003ORBELOW:
                        _executableName = "excel.exe";
                        break;
                    case OfficeComponent.PPT2003ORBELOW:
                        _executableName = "powerpnt.exe";
                        break;
                }

                key = Microsoft.Win32.Registry.CurrentUser;

                try
                {
                    key = key.OpenSubKey("Software" + "\\" + "Microsoft" + "\\" + "Windows" + "\\" + "CurrentVersion" + "\\" + "App Paths" + "\\" + _executableName, false);

                    if (key != null)
                    {
                        // A key without a "Path" value makes GetValue return null and ToString
                        // throw; this is caught and logged, and the machine hive is tried next.
                        _installationPath = key.GetValue("Path").ToString();
                    }
                }
                catch (Exception objEx)
                {
                    MainUserControl.LogError(CLASS_NAME, "GetOfficeComponentPath", objEx);
                }

                // key is replaced here before the current-user subkey is closed, so only the key
                // left after the machine lookup is closed below.
                key = Microsoft.Win32.Registry.LocalMachine;

                if (string.IsNullOrEmpty(_installationPath))
                {
                    try
                    {
                        key = key.OpenSubKey("Software" + "\\" + "Microsoft" + "\\" + "Windows" + "\\" + "CurrentVersion" + "\\" + "App Paths" + "\\" + _executableName, false);

                        if (key != null)
                        {
                            _installationPath = key.GetValue("Path").ToString();
                        }
                    }
                    catch (Exception objEx)
                    {
                        MainUserControl.LogError(CLASS_NAME, "GetOfficeComponentPath", objEx);
                    }
                }

                if (key != null)
                {
                    key.Close();
                }
            }
            catch (Exception)
            {
                return OfficeComponent.NONE;
            }

            if (!string.IsNullOrEmpty(_installationPath))
            {
                _officeVersion = string.Empty;
                _officeVersionOnSystem = 0;

                // Worked example: "C:\Program Files\Microsoft Office\Office14\" is trimmed to
                // "...\Office14", the last segment is "Office14", its last two characters "14"
                // give version 14, which is at least 12, so the 2007-or-above value is returned.
                _installationPath = _installationPath.TrimEnd('\\');
                
                if (_installationPath.LastIndexOf('\\') != -1)
                {
                    _officeVersion = _installationPath.Substring(_installationPath.LastIndexOf('\\'));

                    _officeVersion = _officeVersion.Trim('\\');

                    // A folder named only "OFFICE" is mapped to version 11, which falls on the
                    // 2003-or-below side.
                    if (_officeVersion.ToUpper() == "OFFICE")
                    {
                        _officeVersion = "11";
                    }

                    try
                    {
                        // Segments shorter than two characters keep version 0. Non-numeric endings
                        // make Convert.ToInt32 throw; that is logged and also leaves 0, so both
                        // count as 2003-or-below.
                        if (_officeVersion.Length >= 2)
                        {
                            _officeVersion = _officeVersion.Substring(_officeVersion.Length - 2);

                            _officeVersionOnSystem = Convert.ToInt32(_officeVersion);
                        }
                    }
                    catch (Exception objEx)
                    {
                        MainUserControl.LogError(CLASS_NAME, "GetOfficeComponentPath", objEx);
                    }

                    switch (p_officeComponent)
                    {
                        case OfficeComponent.WORD2003ORBELOW:
                            if (_officeVersionOnSystem >= 12)
                            {
                                return OfficeComponent.WORD2007ORABOVE;
                            }
                            else
                            {
                                return OfficeComponent.WORD2003ORBELOW;
                            }

                        case OfficeComponent.EXCEL2003ORBELOW:
                            if (_officeVersionOnSystem >= 12)
                            {
                                return OfficeComponent.EXCEL2007ORABOVE;
                            }
                            else
                            {
                                return OfficeComponent.EXCEL2003ORBELOW;
                            }

                        case OfficeComponent.PPT2003ORBELOW:
                            if (_officeVersionOnSystem >= 12)
                            {
                                return OfficeComponent.PPT2007ORABOVE;
                            }
                            else
                            {
                                return OfficeComponent.PPT2003ORBELOW;
                            }
                    }
                }
            }

            return OfficeComponent.NONE;
        }

        internal enum MSOfficeFileType
        {
            Word,
            Powerpoint,
            Excel,
            None
        }
        
        internal class MSOfficeFileDetails
        {
            internal string @extension;
            internal MSOfficeFileType FileType;
            /// <summary>
            /// The field initializer is always overwritten by the constructor argument.
            /// </summary>
            internal OfficeComponent OfficeVersion = OfficeComponent.EXCEL2007ORABOVE;

            internal MSOfficeFileDetails(string ext, MSOfficeFileType filetype, OfficeComponent officeVer)
            {
                @extension = string.Empty;

                @extension = ext;
                FileType = filetype;
                OfficeVersion = officeVer;
            }
        }

        /// <summary>
        /// Maps the file's extension, case-insensitively, to its application and format generation.
        /// Returns null for an empty path, a missing extension or an unlisted extension.
        /// </summary>
        public MSOfficeFileDetails GetMSOfficeFileVersionAndType(string FilePath)
        {
            // The table is rebuilt on every call. The keys are lower case, so the lookup below
            // lowers the extension to match.
            Dictionary<string, MSOfficeFileDetails> _officeFileDetails = new Dictionary<string, MSOfficeFileDetails>();
            MSOfficeFileDetails _currentOfficeFileRule = null;

            try
            {
                //Word extensions

                _officeFileDetails.Add(("docx"), new MSOfficeFileDetails("docx", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                _officeFileDetails.Add(("docm"), new MSOfficeFileDetails("docm", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                _officeFileDetails.Add(("dotx"), new MSOfficeFileDetails("dotx", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));
                _officeFileDetails.Add(("dotm"), new MSOfficeFileDetails("dotm", MSOfficeFileType.Word, OfficeComponent.WORD2007ORABOVE));

                //Excel extensions

                _officeFileDetails.Add(("xlsx"), new MSOfficeFileDetails("xlsx", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xlsm"), new MSOfficeFileDetails("xlsm", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xltx"), new MSOfficeFileDetails("xltx", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xltm"), new MSOfficeFileDetails("xltm", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xlsb"), new MSOfficeFileDetails("xlsb", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xlam"), new MSOfficeFileDetails("xlam", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));
                _officeFileDetails.Add(("xll"), new MSOfficeFileDetails("xll", MSOfficeFileType.Excel, OfficeComponent.EXCEL2007ORABOVE));

                //PowerPoint extensions

                _officeFileDetails.Add(("pptx"), new MSOfficeFileDetails("pptx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("pptm"), new MSOfficeFileDetails("pptm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("potx"), new MSOfficeFileDetails("potx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("potm"), new MSOfficeFileDetails("potm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("ppam"), new MSOfficeFileDetails("ppam", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("ppsx"), new MSOfficeFileDetails("ppsx", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));
                _officeFileDetails.Add(("ppsm"), new MSOfficeFileDetails("ppsm", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2007ORABOVE));

                //Generic Office extensions

                _officeFileDetails.Add(("doc"), new MSOfficeFileDetails("doc", MSOfficeFileType.Word, OfficeComponent.WORD2003ORBELOW));
                _officeFileDetails.Add(("ppt"), new MSOfficeFileDetails("ppt", MSOfficeFileType.Powerpoint, OfficeComponent.PPT2003ORBELOW));
                _officeFileDetails.Add(("csv"), new MSOfficeFileDetails("csv", MSOfficeFileType.Excel, OfficeComponent.EXCEL2003ORBELOW));
                _officeFileDetails.Add(("xls"), new MSOfficeFileDetails("xls", MSOfficeFileType.Excel, OfficeComponent.EXCEL2003ORBELOW));
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "isMSOfficeFileOfVersion2007", objEx);
            }

            try
            {
                if (string.IsNullOrEmpty(FilePath))
                {
                    throw new Exception("File Path is null.");
                }

                string fileExtension = Path.GetExtension(FilePath);

                if (string.IsNullOrEmpty(fileExtension))
                {
                    throw new Exception("Invalid File. File does not have any extension");
                }
                else
                {
                    fileExtension = fileExtension.TrimStart('.');
                }

                if (_officeFileDetails.ContainsKey(fileExtension.ToLower()))
                {
                    _currentOfficeFileRule = _officeFileDetails[fileExtension.ToLower()];
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "isMSOfficeFileOfVersion2007", objEx);
            }

            return _currentOfficeFileRule;
        }

        /// <summary>
        /// Returns true when the installed application for the file's type can open it: newer
        /// formats need a 2007-or-above install, and older formats open on either generation. An
        /// exception ends in true, not false.
        /// </summary>
        internal bool CheckIsOfficeFile(string p_filePath)
        {
            try
            {
                if (IsFileOfTypeMSOffice(p_filePath))
                {
                    Boolean bWORD2007ORABOVE = false;
                    Boolean bEXCEL2007ORABOVE = false;
                    Boolean bPPT2007ORABOVE = false;

                    // Each call queries the registry three times, once for each application,
                    // whatever the file type.
                    OFFICEINSTALLED = new OfficeComponentVersion(GetOfficeComponentPath(OfficeComponent.WORD2003ORBELOW),
                                                                 GetOfficeComponentPath(OfficeComponent.EXCEL2003ORBELOW),
                                                                 GetOfficeComponentPath(OfficeComponent.PPT2003ORBELOW));

                    MSOfficeFileDetails _fileDetails = GetMSOfficeFileVersionAndType(p_filePath);

                    if (_fileDetails != null)
                    {
                        if (_fileDetails.FileType == MSOfficeFileType.Word)
                        {
                            if (OFFICEINSTALLED.word != OfficeComponent.NONE)
                            {
                                //check for word
                                switch (OFFICEINSTALLED.word)
                                {
                                    case OfficeComponent.WORD2003ORBELOW:
                                        bWORD2007ORABOVE = false;
                                        break;
                                    case OfficeComponent.WORD2007ORABOVE:
                                        bWORD2007ORABOVE = true;
                                        break;
                                }

                                // Newer Word formats need a 2007-or-above install. Older formats
                                // open on either generation, so both branches below return true.
                                if (_fileDetails.OfficeVersion == OfficeComponent.WORD2007ORABOVE)
                                {
                                    if (bWORD2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (_fileDetails.OfficeVersion == OfficeComponent.WORD2003ORBELOW)
                                {
                                    if (bWORD2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else if (!bWORD2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                        else if (_fileDetails.FileType == MSOfficeFileType.Excel)
                        {
                            if (OFFICEINSTALLED.excel != OfficeComponent.NONE)
                            {
                                //check for excel
                                switch (OFFICEINSTALLED.excel)
                                {
                                    case OfficeComponent.EXCEL2003ORBELOW:
                                        bEXCEL2007ORABOVE = false;
                                        break;
                                    case OfficeComponent.EXCEL2007ORABOVE:
                                        bEXCEL2007ORABOVE = true;
                                        break;
                                }

                                // Same rule as Word: xlsx-family needs 2007-or-above, while xls
                                // and csv open on any detected Excel.
                                if (_fileDetails.OfficeVersion == OfficeComponent.EXCEL2007ORABOVE)
                                {
                                    if (bEXCEL2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (_fileDetails.OfficeVersion == OfficeComponent.EXCEL2003ORBELOW)
                                {
                                    if (bEXCEL2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else if (!bEXCEL2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else
                                {
                                    return false;
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                        else if (_fileDetails.FileType == MSOfficeFileType.Powerpoint)
                        {
                            if (OFFICEINSTALLED.ppt != OfficeComponent.NONE)
                            {
                                //check for powerpoint
                                switch (OFFICEINSTALLED.ppt)
                                {
                                    case OfficeComponent.PPT2003ORBELOW:
                                        bPPT2007ORABOVE = false;
                                        break;
                                    case OfficeComponent.PPT2007ORABOVE:
                                        bPPT2007ORABOVE = true;
                                        break;
                                }

                                // Same rule as Word: pptx-family needs 2007-or-above, while ppt
                                // opens on any detected PowerPoint.
                                if (_fileDetails.OfficeVersion == OfficeComponent.PPT2007ORABOVE)
                                {
                                    if (bPPT2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                                else if (_fileDetails.OfficeVersion == OfficeComponent.PPT2003ORBELOW)
                                {
                                    if (bPPT2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else if (!bPPT2007ORABOVE)
                                    {
                                        return true;
                                    }
                                    else
                                    {
                                        return false;
                                    }
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "IsOfficeFile", objEx);
            }

            // Reached only when an exception is logged, or when a Word or PowerPoint entry matches
            // neither version value.
            return true;
        }
        #endregion

        #region Write Attachment array in to file
/// <summary>
/// This function prepare array and write and save  in to file
/// </summary>
        public bool WriteAttachmentArrayInFile(Attachment p_objAttachmentobj, out PreviewAttachmentsDetails p_attachmnetDetails)
        {
            string f_strFileName = string.Empty;
            string f_strFileExtension = string.Empty;
            String f_strMovedFilePath = string.Empty;
            bool isEmbeddedItem = false;
            p_attachmnetDetails = null;
            try
            {
                // Runs before the null check, so even a null attachment empties the preview
                // folder.
                DeletePreviewFiles();
	
                if (p_objAttachmentobj != null)
                {
                  
                    p_attachmnetDetails = new PreviewAttachmentsDetails();
                    f_strFileExtension = p_objAttachmentobj.Extension;
                    // With a missing name or extension, the extension comes from Attachment_Path.
                    // This needs both the bytes and that path to be present.
                    if (string.IsNullOrEmpty(p_objAttachmentobj.FileName) || string.IsNullOrEmpty(p_objAttachmentobj.Extension))
                    {
                        if (p_objAttachmentobj.AsArray != null && !string.IsNullOrEmpty(p_objAttachmentobj.Attachment_Path))
                        {
                            f_strFileExtension = Path.GetExtension(p_objAttachmentobj.Attachment_Path);
                        }
                        else
                        {
                            return false;
                        }
                        if (string.IsNullOrEmpty(f_strFileExtension))
                        {
                            return false;
                        }
                    }
                    if (MessageClass.m_objSupportedPrevieFileExtention == null)
                    {
                        MessageClass.AddSupportedExtension();
                    }
                    // The supported list is compared in upper case, e.g. ".PDF", so the entries
                    // are expected to carry the dot.
                    if (!MessageClass.m_objSupportedPrevieFileExtention.Contains(f_strFileExtension.ToUpper()))
                    {
                        return false;
                    }
                    isEmbeddedItem = p_objAttachmentobj.IsEmbeded;
                    // The base name is always "Attachment", e.g. "Attachment.docx". Collisions are
                    // resolved below by appending a counter.
                    f_strFileName = "Attachment" + f_strFileExtension;

                    // ToUpper() can never equal ".eml", so that clause never holds. Entry depends
                    // on the bytes or the embedded flag, and embedded items then return false.
                    if(p_objAttachmentobj.AsArray != null || f_strFileExtension.ToUpper() == ".eml" || isEmbeddedItem)
                    {                        
                        string newFilePath=string.Empty; 
                        try
                        {
                            if (!isEmbeddedItem)
                            {
                                f_strMovedFilePath = Path.Combine(MessageClass.str_AppFilePreviewPath, f_strFileName);
                                if (File.Exists(f_strMovedFilePath))
                                {
                                    try
                                    {
                                        string filename=f_strFileName.Substring(0, f_strFileName.LastIndexOf("."));
                                        string path=f_strMovedFilePath.Substring(0,f_strMovedFilePath.LastIndexOf("\\"));
                                        path=path+"\\";
                                        // In this branch an .eml is written under an .mht
                                        // extension, and the probe for a free name uses ".mht".
                                        if(f_strFileExtension.ToLower().Equals(".eml"))
                                        {
                                            f_strFileExtension=".mht";
                                        }
                                        
                                        // Worked example: if "Attachment.mht" and
                                        // "Attachment0.mht" exist, newFilePath becomes
                                        // "<preview>\Attachment1.mht".
                                        CalCulateFileNameAndExtention(ref filename, ref f_strFileExtension, path, ref newFilePath );

                                        if (f_strFileExtension.ToLower().Equals(".pdf"))
                                        {
                                            p_attachmnetDetails.IsPDFFile = true;
                                            p_attachmnetDetails.AttachmentFileByteArray = p_objAttachmentobj.AsArray;
                                        }
                                        else if (!WriteFile(newFilePath, p_objAttachmentobj.AsArray))
                                            return false;


                                        f_strMovedFilePath = newFilePath;
                                    }
                                    catch (Exception objIOex)
                                    {
                                        m_FileCreated(newFilePath);
                                    }
                                }
                                else
                                {
                                    try
                                    {
                                        if (f_strFileExtension.ToLower().Equals(".pdf"))
                                        {
                                            p_attachmnetDetails.IsPDFFile = true;
                                            p_attachmnetDetails.AttachmentFileByteArray = p_objAttachmentobj.AsArray;
                                        }
                                        else
                                        {
                                            if (f_strFileExtension.ToLower().Equals(".eml"))
                                            {
                                                // In this branch an .eml keeps the attachment's own
                                                // base name with ".mht" in place of "Attachment". No
                                                // collision check is made here, because the preview
                                                // folder was just cleared.
                                                f_strFileName = Path.GetFileNameWithoutExtension(p_objAttachmentobj.FileName);
                                                f_strFileName = f_strFileName + ".mht";
                                                f_strMovedFilePath = MessageClass.str_AppFilePreviewPath + "\\" + f_strFileName;
                                            }
                                            if (!WriteFile(f_strMovedFilePath, p_objAttachmentobj.AsArray))
                                                return false;
                                        }
                                    }
                                    catch (Exception objIOex)
                                    {
                                        return false;
                                    }
                                }
                            }
                            else
                                return false;
                            p_attachmnetDetails.FilePath = f_strMovedFilePath;
                            p_attachmnetDetails.FileExtension = f_strFileExtension;
                            // Checks the path that was chosen. For a PDF this path is not written,
                            // but only the extension is inspected.
                            p_attachmnetDetails.IsOfficeFile = CheckIsOfficeFile(f_strMovedFilePath);
                        }
                        catch (Exception objEx1)
                        {
                            MainUserControl.LogError(CLASS_NAME, " WriteAttachmentArrayInFile", objEx1);
                        }
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception objex)
            {
                MainUserControl.LogError(CLASS_NAME, " WriteAttachmentArrayInFile", objex);
            }
            return true;
        }


        /// <summary>
        /// Writes the bytes, overwriting any existing file, then raises m_FileCreated. Returns
        /// false on a write or handler exception, which is logged under the caller's method name.
        /// </summary>
        public bool WriteFile(string f_strMovedFilePath, byte[] p_byteFileArray)
        {
            try
            {
                File.WriteAllBytes(f_strMovedFilePath, p_byteFileArray);
                m_FileCreated(f_strMovedFilePath);
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, " WriteAttachmentArrayInFile", objEx);
                return false;
            }
            finally
            {
                // Clearing the parameters only affects local copies; the caller's path and array
                // are unchanged.
                f_strMovedFilePath = string.Empty;
                p_byteFileArray = null;
            }
            return true;
        }
        #endregion
        #region Calculate Filename and Extention
        /// <summary>
        /// Same probing as CalCulateFileNameAndExtention.
        /// </summary>
        private void CalCulateFilePathForPDFExtention(ref string p_strfilename, ref string p_strFileExtention, string p_strFolderPath, ref string f_newFilePath)
        {
            int i = 0;
            try
            {
                String candidatePath = string.Empty;
                String strAttachmentFileName = p_strfilename;


                candidatePath = p_strFolderPath;
                candidatePath = candidatePath + p_strfilename + p_strFileExtention;

                while (File.Exists(candidatePath))
                {
                    strAttachmentFileName = p_strfilename;
                    strAttachmentFileName = strAttachmentFileName + i;
                    strAttachmentFileName = strAttachmentFileName + p_strFileExtention;
                    candidatePath = p_strFolderPath + strAttachmentFileName;
                    i++;
                }
               
                
                f_newFilePath = candidatePath;
                


            }
            catch (Exception objEx)
            {
            }
            
        }

        /// <summary>
        /// p_strFolderPath must end with a separator. The plain name is tried first, then name0,
        /// name1, and so on, until one does not exist. If an exception occurs, f_newFilePath keeps
        /// its incoming value.
        /// </summary>
        private void CalCulateFileNameAndExtention(ref string p_strfilename, ref string p_strFileExtention, string p_strFolderPath, ref string f_newFilePath)
        {
            int i = 0;
            try
            {
                String candidatePath = string.Empty;
                String strAttachmentFileName = p_strfilename;


                candidatePath = p_strFolderPath;
                candidatePath = candidatePath + p_strfilename + p_strFileExtention;

                while (File.Exists(candidatePath))
                {
                    strAttachmentFileName = p_strfilename;
                    strAttachmentFileName = strAttachmentFileName + i;
                    strAttachmentFileName = strAttachmentFileName + p_strFileExtention;
                    candidatePath = p_strFolderPath + strAttachmentFileName;
                    i++;
                }


                f_newFilePath = candidatePath;



            }
            catch (Exception objEx)
            {
            }
        }
        #endregion

        #region Delete Files
        /// <summary>
        /// This function is used to delete all files from Preview Folder.
        /// </summary>
        internal void DeletePreviewFiles()
        {
            try
            {
                if (Directory.Exists(MessageClass.str_AppFilePreviewPath))
                {
                    // Deletes only the top-level files; subfolders are left alone.
                    string[] files = Directory.GetFiles(MessageClass.str_AppFilePreviewPath, "*.*");

                    DeleteFiles(files);
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "DeletePreviewFiles", objEx);
            }
        }
        /// <summary>
        /// This function is used to delete File
        /// </summary>
        internal void DeleteFile(string FilePath)
        {
            try
            {
                if (File.Exists(FilePath))
                {
                    File.Delete(FilePath);
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "DeleteFile", objEx);
            }
        }

        /// <summary>
        /// This function is used to delete Files.
        /// </summary>
        internal void DeleteFiles(string[] FilesPaths)
        {
            try
            {
                if (FilesPaths != null && FilesPaths.Length > 0)
                {
                    for (int i = 0; i < FilesPaths.Length; i++)
                    {
                        try
                        {
                            if (FilesPaths[i] != null)
                            {
                                // Deletion failures, such as a file still locked by a viewer, are
                                // silently skipped so the remaining files are still removed.
                                File.Delete(FilesPaths[i]);
                            }
                        }
                        catch (Exception objEx)
                        {
                        }
                    }
                }
            }
            catch (Exception objEx)
            {
                MainUserControl.LogError(CLASS_NAME, "DeleteFiles", objEx);
            }
        }
        #endregion

        #endregion
    }
}

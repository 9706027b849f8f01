/*
 * Declares the settings objects handed between the scanning, downloading, file-creation and export
 * stages of a mail examination tool, and builds the empty DataTable layouts for case, evidence,
 * keyword, search, UI store and source file records. The parameter classes are plain field holders
 * whose constructors only fill in defaults and copy arguments; none of them validates anything.
 * Types marked Serializable reference only other Serializable types or ArrayList, so a whole
 * ScanParams or DownloadParams graph can pass through binary serialization. FileProtection
 * rewrites an XML file in place as AES ciphertext and later returns its text, telling plain from
 * encrypted files by an "<?xml" prefix.
 */
using System;
using System.Linq;
using System.Data;
using TORTEZA.FileSystemItems;

namespace TORTEZA.MailExaminerCommon
{
using System;
using System.Collections;

    // Table Info Classs.
    class EvidenceListInfo
    {
        /// <summary>
        /// Returns a new table with no rows and four columns. Columns.Add(string) gives each column
        /// the type string, so every value is stored as text. NoInlining keeps this method as its
        /// own frame instead of letting the JIT fold it into callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithEvidenceListCols()
        {
            DataTable tblEvdList = new DataTable();
            try
            {
                // Columns of EvidenceList Table
                tblEvdList.Columns.Add("CaseID");
                tblEvdList.Columns.Add("EvidenceID");
                tblEvdList.Columns.Add("EvidenceArchivePath");
                tblEvdList.Columns.Add("EvidenceListDeleted");
            }
            catch
            {
            }
            return tblEvdList;
        }
    }

    #region ScanParams class
    /// <summary>
    /// Serializable, so every field type added here must also be serializable or serializing any
    /// instance, including a DownloadParams, throws.
    /// </summary>
    [Serializable]
    public class ScanParams
    {
        #region Variable declared 
        public ScanType m_objScanType;
        /// <summary>
        /// Stored as given; nothing here checks that it is positive.
        /// </summary>
        public int m_iNumOfThreadsInPool;
        public Mode m_objMode;
        public CheckItemType m_ObjScanObjectList;
        public GetParams m_objGetParams;

        #endregion

        #region Constructor 
        /// <summary>
        /// The mode starts at ObjectAndEmlFile; scan type, thread count, item list and
        /// get-parameters stay at their defaults (null or zero).
        /// </summary>
        public ScanParams()
        {
            this.m_objMode = Mode.ObjectAndEmlFile;
        }

        public ScanParams(ScanType p_objScanType, int p_iNumOfThreadsInPool, Mode p_objMode, CheckItemType p_ObjScanObjectList, GetParams p_objGetParams)
        {
            this.m_objMode = Mode.ObjectAndEmlFile;
            this.m_iNumOfThreadsInPool = p_iNumOfThreadsInPool;
            this.m_objScanType = p_objScanType;
            // Replaces the ObjectAndEmlFile default set three lines above, so the caller's mode is
            // the one kept.
            this.m_objMode = p_objMode;
            this.m_ObjScanObjectList = p_ObjScanObjectList;
            this.m_objGetParams = p_objGetParams;
        }
        /// <summary>
        /// Same as the five-argument form, except m_objGetParams stays null for the caller to fill
        /// in later.
        /// </summary>
        public ScanParams(ScanType p_objScanType, int p_iNumOfThreadsInPool, Mode p_objMode, CheckItemType p_ObjScanObjectList)
        {
            this.m_objMode = Mode.ObjectAndEmlFile;
            this.m_iNumOfThreadsInPool = p_iNumOfThreadsInPool;
            this.m_objScanType = p_objScanType;
            this.m_objMode = p_objMode;
            this.m_ObjScanObjectList = p_ObjScanObjectList;
        }
        #endregion
    }
    #endregion
    #region DownloadParams class
    /// <summary>
    /// Each constructor here implicitly runs the parameterless ScanParams constructor first, so
    /// mode is ObjectAndEmlFile, thread count 0 and the scan object references null until the
    /// caller sets the inherited fields.
    /// </summary>
    [Serializable]
    public class DownloadParams : ScanParams
    {
        #region Variable Declaration
        public long Throttlingkbps;
        public float ThrottlingPercentage;
        public bool DownloadOnlyHeaders;
        public string FromFilterDate;
        public string ToFilterDate;
        public bool IsUseTimeSloatThrottleList; // Option3
        public ThrottleOptions[] ThrottleValueList;

        public bool IsDeleteTheServerMails;
        public bool IsDownloadAll_MAIL;
        public ArrayList UserList;
        public string Domain;
        public DocumentFormat DocumentFormat;
        public ItemDownloadlimit demolimit;
        #endregion

        #region Constructor
        /// <summary>
        /// The date filters and Domain start as empty strings and IsDownloadAll_MAIL as true;
        /// UserList, ThrottleValueList, DocumentFormat and demolimit stay null.
        /// </summary>
        public DownloadParams()
        {
            this.FromFilterDate = string.Empty;
            this.ToFilterDate = string.Empty;
            this.IsDownloadAll_MAIL = true;
            Domain = string.Empty;
        }
        public DownloadParams(long p_ThrottlingBPS, float p_ThrottlingPercentage, bool p_DownloadOnlyHeaders)
        {
            this.FromFilterDate = string.Empty;
            this.ToFilterDate = string.Empty;
            this.IsDownloadAll_MAIL = true;
            Domain = string.Empty;
            // The parameter named p_ThrottlingBPS is copied into Throttlingkbps unchanged, with no
            // unit conversion.
            this.Throttlingkbps = p_ThrottlingBPS;
            this.ThrottlingPercentage = p_ThrottlingPercentage;
            this.DownloadOnlyHeaders = p_DownloadOnlyHeaders;
        }

        /// <summary>
        /// The empty-string defaults are set first and then overwritten, so passing null for either
        /// date leaves that field null, not empty.
        /// </summary>
        public DownloadParams(long p_ThrottlingBPS, float p_ThrottlingPercentage, bool p_DownloadOnlyHeaders,
            string p_FromFilterDate, string p_ToFilterDate)
        {
            this.FromFilterDate = string.Empty;
            this.ToFilterDate = string.Empty;
            this.IsDownloadAll_MAIL = true;
            Domain = string.Empty;
            this.Throttlingkbps = p_ThrottlingBPS;
            this.ThrottlingPercentage = p_ThrottlingPercentage;
            this.DownloadOnlyHeaders = p_DownloadOnlyHeaders;
            this.FromFilterDate = p_FromFilterDate;
            this.ToFilterDate = p_ToFilterDate;
        }

        /// <summary>
        /// Only this overload sets UserList, DocumentFormat and demolimit; Domain stays empty here
        /// as well and must be assigned directly.
        /// </summary>
        public DownloadParams(long p_ThrottlingBPS, float p_ThrottlingPercentage, bool p_DownloadOnlyHeaders,
            string p_FromFilterDate, string p_ToFilterDate, ArrayList p_UserList, DocumentFormat p_DocFormat, ItemDownloadlimit p_demolimit)
        {
            this.FromFilterDate = string.Empty;
            this.ToFilterDate = string.Empty;
            this.IsDownloadAll_MAIL = true;
            Domain = string.Empty;
            this.Throttlingkbps = p_ThrottlingBPS;
            this.ThrottlingPercentage = p_ThrottlingPercentage;
            this.DownloadOnlyHeaders = p_DownloadOnlyHeaders;
            this.FromFilterDate = p_FromFilterDate;
            this.ToFilterDate = p_ToFilterDate;
            this.UserList = p_UserList;
            this.DocumentFormat = p_DocFormat;
            this.demolimit = p_demolimit;
        }
        #endregion
    }
    #endregion
    #region ThrottleOptions
    /// <summary>
    /// One throttle entry; nothing checks that StartTime is before EndTime or that the rate fields
    /// are non-negative.
    /// </summary>
    [Serializable]
    public class ThrottleOptions
    {
        public DateTime StartTime;
        public DateTime EndTime;
        public long Throttlingkbps;
        public float ThrottlingPercentage;
    }
    #endregion
    #region DocumentFormat
    /// <summary>
    /// Six independent string settings, all null until assigned.
    /// </summary>
    [Serializable]
    public class DocumentFormat
    {
        public string DefaultFormat;
        public string PresentationFormat;
        public string PDFFormat;
        public string DrawingFormat;
        public string SpreadsheetFormat;
        public string DocFormat;
    }
    #endregion
    #region ItemDownloadlimit
    /// <summary>
    /// Three counts that default to 0 when not set.
    /// </summary>
    [Serializable]
    public class ItemDownloadlimit
    {
        public int Maildemolimit;
        public int Contactdemolimit;
        public int Docdemolimit;
    }
    #endregion
    #region CreateParam class
    /// <summary>
    /// Not marked Serializable, unlike the scan and download settings, so it cannot travel inside a
    /// binary-serialized graph. The session and file object are typed object, and consumers must
    /// cast them.
    /// </summary>
    public class CreateParam
    {
        #region Variable Declaration

        public string m_strSourcePath;
        public string m_strDestinationPath;
        public string m_strFileType;
        public string m_strDeSerialiseFilePath;
        public object m_objSession;
        public string UserName;
        public ArrayList m_ExtraFilesPath;
        public object m_objFileObject;
        #endregion

        #region constructor
        /// <summary>
        /// Leaves every field null.
        /// </summary>
        public CreateParam()
        { }
        public CreateParam(string p_strSourcePath, string p_strDestinationPath,
                            string p_strFileType, string p_strDeSerialiseFilePath)
        {
            this.m_strSourcePath = p_strSourcePath;
            this.m_strDestinationPath = p_strDestinationPath;
            this.m_strFileType = p_strFileType;
            this.m_strDeSerialiseFilePath = p_strDeSerialiseFilePath;
        }
        /// <summary>
        /// Overload choice matters: a call with a string as the fifth argument binds to the
        /// UserName overload below, not to this one, and so does a literal null because string is
        /// more specific than object. To fill m_objSession with a string, cast it to object.
        /// </summary>
        public CreateParam(string p_strSourcePath, string p_strDestinationPath,
                            string p_strFileType, string p_strDeSerialiseFilePath, object p_objSession)
        {
            this.m_strSourcePath = p_strSourcePath;
            this.m_strDestinationPath = p_strDestinationPath;
            this.m_strFileType = p_strFileType;
            this.m_strDeSerialiseFilePath = p_strDeSerialiseFilePath;
            this.m_objSession = p_objSession;
        }
        public CreateParam(string p_strSourcePath, string p_strDestinationPath,
                    string p_strFileType, string p_strDeSerialiseFilePath, string p_sUserName)
        {
            this.m_strSourcePath = p_strSourcePath;
            this.m_strDestinationPath = p_strDestinationPath;
            this.m_strFileType = p_strFileType;
            this.m_strDeSerialiseFilePath = p_strDeSerialiseFilePath;
            this.UserName = p_sUserName;
        }
        /// <summary>
        /// The ArrayList is stored by reference, so later changes the caller makes to it show up
        /// here.
        /// </summary>
        public CreateParam(string p_strSourcePath, string p_strDestinationPath,
                            string p_strFileType, string p_strDeSerialiseFilePath, string p_sUserName,ArrayList p_ExtraFilePath)
        {
            this.m_strSourcePath = p_strSourcePath;
            this.m_strDestinationPath = p_strDestinationPath;
            this.m_strFileType = p_strFileType;
            this.m_strDeSerialiseFilePath = p_strDeSerialiseFilePath;
            this.UserName = p_sUserName;
            this.m_ExtraFilesPath = p_ExtraFilePath;
        }
        public CreateParam(string p_strSourcePath, string p_strDestinationPath,
                            string p_strFileType, string p_strDeSerialiseFilePath, string p_sUserName, ArrayList p_ExtraFilePath, object p_objFileObject)
        {
            this.m_strSourcePath = p_strSourcePath;
            this.m_strDestinationPath = p_strDestinationPath;
            this.m_strFileType = p_strFileType;
            this.m_strDeSerialiseFilePath = p_strDeSerialiseFilePath;
            this.UserName = p_sUserName;
            this.m_ExtraFilesPath = p_ExtraFilePath;
            this.m_objFileObject = p_objFileObject;
        }
        #endregion
    }
    #endregion
    #region CreateCloudParam class
    /// <summary>
    /// Each constructor implicitly runs CreateParam() first, so the source, destination and other
    /// inherited fields stay null here.
    /// </summary>
    public class CreateCloudParams : CreateParam
    {
        #region Variable Declaration
        public string Password;
        public string HostName;
        public int PortNumber;
        public string ConsumerKey;
        public string ConsumerSecretKey;
        #endregion
        #region Constructor

        /// <summary>
        /// The four strings start empty and PortNumber stays 0.
        /// </summary>
        public CreateCloudParams()
        {
            Password = string.Empty;
            HostName = string.Empty;
            ConsumerKey = string.Empty;
            ConsumerSecretKey = string.Empty;
        }

        /// <summary>
        /// The empty defaults are assigned and then replaced by the arguments, so null arguments
        /// end up as null fields. ConsumerKey and ConsumerSecretKey stay empty in this overload.
        /// </summary>
        public CreateCloudParams(string p_Password,string p_HostName, int p_PortNumber)
        {
            Password = string.Empty;
            HostName = string.Empty;
            ConsumerKey = string.Empty;
            ConsumerSecretKey = string.Empty;
            Password = p_Password;
            HostName = p_HostName;
            PortNumber = p_PortNumber;
        }

        public CreateCloudParams(string p_Password, string p_HostName, int p_PortNumber,string p_ConsumerKey,string p_ConsumerSecretKey)
        {
            Password = string.Empty;
            HostName = string.Empty;
            ConsumerKey = string.Empty;
            ConsumerSecretKey = string.Empty;
            Password = p_Password;
            HostName = p_HostName;
            PortNumber = p_PortNumber;
            ConsumerKey = p_ConsumerKey;
            ConsumerSecretKey = p_ConsumerSecretKey;
        }
        #endregion
    }
    #endregion


    class CaseTabInfo
    {
        /// <summary>
        /// Builds the empty case table with twelve string columns. Dates and status are text as
        /// well, so sorting CaseCreationDate through a DataView orders by characters, not by time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithCaseCols()
        {
            DataTable tbl = new DataTable();
            try
            {
                tbl.Columns.Add("CaseID");
                tbl.Columns.Add("CaseName");
                tbl.Columns.Add("CaseDescription");
                tbl.Columns.Add("CaseInvestigator");
                tbl.Columns.Add("Agency");

                tbl.Columns.Add("Phone");
                tbl.Columns.Add("Fax");
                tbl.Columns.Add("Email");
                tbl.Columns.Add("CaseCreationDate");
                tbl.Columns.Add("LastModifiedDate");
                tbl.Columns.Add("CaseStatus");

                tbl.Columns.Add("CaseDatabasePath");
            }
            catch
            {
            }

            return tbl;

        }
    }

    class KeywordTableInfo
    {
        /// <summary>
        /// HitCount is a string column, so a DataView sorted on it puts "10" before "9"; convert
        /// before comparing counts.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithKeywordCols()
        {
            DataTable tbl = new DataTable();
            try
            {
                tbl.Columns.Add("KeywordId");
                tbl.Columns.Add("Keyword");
                tbl.Columns.Add("SerializePath");
                tbl.Columns.Add("HitCount");
            }
            catch (Exception exp)
            {
            }

            return tbl;
        }
    }

    #region WriterExportInfo
    /// <summary>
    /// Result record for a single export; nothing here keeps TotalExportCnt equal to FailedExpCnt
    /// plus SuccessExpCnt, so whoever fills it must keep them consistent.
    /// </summary>
    public class WriterExportInfo
    {
        public uint TotalExportCnt;

        public uint FailedExpCnt;

        public uint SuccessExpCnt;

        public string Status;

        public string Subject;

        public string ReaderID;

        public string SourceFileName;

        public string EmlPath;//archivepath

        public string ExportType;

        public string DestinationFolderPath; //maintain oL structure(path)


        public bool ExportStatus;

        public string FolderPath;//maintain oL stucture folder name

        public ObjectItemType ObjItemType;
    }
    #endregion

    #region ReaderScanParam class
    /// <summary>
    /// Holds the paths a reader scan needs, through plain get/set properties with no checks. Not
    /// Serializable.
    /// </summary>
    public class ReaderScanParam
    {
        #region Variable Declaration
        private string m_strFilePath;
        private string m_strDeSerializeFilePath;
        private System.Collections.ArrayList m_ExtraPath;
        #endregion

        public System.Collections.ArrayList EXTRA_FILE_PATH
        {
            get
            {
                return m_ExtraPath;
            }
            set
            {
                m_ExtraPath = value;
            }
        }
        public string FILE_PATH
        {
            get
            {
                return m_strFilePath;
            }
            set
            {
                m_strFilePath = value;
            }
        }
        public string DESERIALIZE_FILE_PATH
        {
            get
            {
                return m_strDeSerializeFilePath;
            }
            set
            {
                m_strDeSerializeFilePath = value;
            }
        }
        /// <summary>
        /// Both paths start null, and EXTRA_FILE_PATH is null too until assigned.
        /// </summary>
        public ReaderScanParam()
        {
            m_strFilePath = null;
            m_strDeSerializeFilePath = null;
        }
    }
    #endregion
    #region GetParams class
    /// <summary>
    /// Serializable because ScanParams holds one in m_objGetParams. Its FilterOption and
    /// AttachFilterOptions members must stay Serializable as well.
    /// </summary>
    [Serializable]
    public class GetParams
    {
        #region Variable declared
        private FilterOption m_objFilter;
        private AttachFilterOptions m_objAttachFilter;
        private bool m_bIsCalculateMD5;
        private Mode m_enumMode;
        public int m_caseID;
        #endregion

        #region properties
        public AttachFilterOptions AttachFilter
        {
            get
            {
                return m_objAttachFilter;
            }
            set
            {
                m_objAttachFilter = value;
            }
        }
        public FilterOption ObjectFilter
        {
            get
            {
                return m_objFilter;
            }
            set
            {
                m_objFilter = value;
            }
        }
        public Mode EnumMode
        {
            get
            {
                return m_enumMode;
            }
            set
            {
                m_enumMode = value;
            }
        }

        public bool IsCalculateMD5
        {
            get
            {
                return m_bIsCalculateMD5;
            }
            set
            {
                m_bIsCalculateMD5 = value;
            }
        }
        #endregion

        #region Constructor fir Get params class
        /// <summary>
        /// Only the mode gets a default; ObjectFilter and AttachFilter stay null and m_caseID stays
        /// 0 until set.
        /// </summary>
        public GetParams()
        {
            m_enumMode = Mode.ObjectAndEmlFile;
        }
        #endregion
    }
    #endregion
    #region FilterOption class
    /// <summary>
    /// Date ranges for mail, calendar and task items, plus flags. Nothing checks that a From date
    /// is not after its To date.
    /// </summary>
    [Serializable]
    public class FilterOption
    {
        #region Variable declared
        public CheckItemType ObjChkItemType;
        public System.DateTime ObjDateMailTo;
        public System.DateTime ObjDateMailFrom;
        public System.DateTime ObjDateCalTo;
        public System.DateTime ObjDateCalFrom;
        public System.DateTime ObjDateTaskTo;
        public System.DateTime ObjDateTaskFrom;
        public bool bAllDocument;
        public bool bExcludeDelItem;
        public bool bExcludeSentItem;
        public bool bIsHTML;
        public bool bInternetHeader;
        public bool bIsEncryption;
        public bool bIsCalFilter;
        public bool bIsEmailFilter;
        public bool bIsTaskFilter;
        #endregion

        #region Constructor for Filter Options

        /// <summary>
        /// All six dates start at DateTime.MinValue, the same value default(DateTime) would give.
        /// </summary>
        public FilterOption()
        {
            this.ObjDateMailTo = System.DateTime.MinValue;
            this.ObjDateMailFrom = System.DateTime.MinValue;
            this.ObjDateCalTo = System.DateTime.MinValue;
            this.ObjDateCalFrom = System.DateTime.MinValue;
            this.ObjDateTaskTo = System.DateTime.MinValue;
            this.ObjDateTaskFrom = System.DateTime.MinValue;
        }
        #endregion
    }
    #endregion
    #region CheckItemType class
    /// <summary>
    /// Every flag starts false. bChkAll is a separate field, so setting it does not change the
    /// per-type flags.
    /// </summary>
    [Serializable]
    public class CheckItemType
    {
        #region Variable declared
        public bool bCkhMail;
        public bool bCkhCalendar;
        public bool bCkhContact;
        public bool bCkhTask;
        public bool bCkhJournal;
        public bool bCkhNote;
        public bool bCkhDistList;
        public bool bChkAll;
        public bool bChkDoc;
        #endregion
    }
    #endregion
    #region Attachfilter Option
    /// <summary>
    /// Attachment exclusion settings. ExcludeAll and ExcludeSpecific are independent, and nothing
    /// stops both being true.
    /// </summary>
    [Serializable]
    public class AttachFilterOptions
    {
        #region Variable declared
        private bool m_bExcludeAll;
        private bool m_bExcludeSpecific;
        private string m_strExtToExclude;
        #endregion

        #region properties

        public bool ExcludeAll
        {
            get
            {
                return m_bExcludeAll;
            }
            set
            {
                m_bExcludeAll = value;
            }
        }
        public bool ExcludeSpecific
        {
            get
            {
                return m_bExcludeSpecific;
            }
            set
            {
                m_bExcludeSpecific = value;
            }
        }
        public string ExtToExclude
        {
            get
            {
                return m_strExtToExclude;
            }
            set
            {
                m_strExtToExclude = value;
            }
        }
        #endregion


        #region Constructor for attachfilter class
        /// <summary>
        /// Starts with nothing excluded: both flags false and an empty extension string instead of
        /// null.
        /// </summary>
        public AttachFilterOptions()
        {
            this.m_bExcludeAll = false;
            this.m_bExcludeSpecific = false;
            this.m_strExtToExclude = string.Empty;
        }
        #endregion
    }
    #endregion
    #region ExportParam
    /// <summary>
    /// Arguments for one export run, all unset until the caller assigns them. PdfPageDetails uses a
    /// type from the writer assembly.
    /// </summary>
    public class ExportArguments
    {
        public string ExportType;

        public string ExportOption;

        public string Destination;

        public string Extension;

        public string ExportItem;

        public string NamingConvention;

        public string Subject;

        public string ReaderID;

        public string SourceFileName;

        public bool IsDemoVersion;

        public bool MergeExportedFiles;

        public bool CreatePrinoVexFolder;

        public bool MaintainFolderHierarchy;

        public bool ExcludeDuplicates;

        public exportType exportItemType;

        public TORTEZA.Writer.SysWriterCommon.PDFSettings PdfPageDetails;

        public string TempStoragePath;
    }
    #endregion

    class SearchTableInfo
    {
        /// <summary>
        /// Builds the empty search results table with four string columns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithSearchTableCols()
        {
            DataTable tblSearchList = new DataTable();
            try
            {
                // Columns of Search Results Table
                tblSearchList.Columns.Add("CaseID");
                tblSearchList.Columns.Add("SearchResultsFileID");
                tblSearchList.Columns.Add("SearchResultsFilePath");
                tblSearchList.Columns.Add("SearchResultsFileDeleted");
            }
            catch
            {
            }
            return tblSearchList;
        }
    }

    class UIBusinessStoreInfo
    {
        /// <summary>
        /// Builds the empty UI business store table with four string columns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithUIBusinessStoreCols()
        {
            DataTable tblUIBSList = new DataTable();
            try
            {
                // Columns of UIBusinessStore Table
                tblUIBSList.Columns.Add("CaseID");
                tblUIBSList.Columns.Add("UIBusinessStoreID");
                tblUIBSList.Columns.Add("UIBusinessStoreArchivePath");
                tblUIBSList.Columns.Add("UIBusinessStoreArchiveDeleted");
            }
            catch (Exception exp)
            {
            }
            return tblUIBSList;

        }
    }
    
    /// <summary>
    /// Each instance allocates its own 16-byte arrays, which gives AES a 128-bit key. The same
    /// array is passed as both key and IV, so a file decrypts only with an instance whose key array
    /// holds the same bytes as the one that encrypted it.
    /// </summary>
    public class FileProtection
    {
        byte[] key = new byte[16];
        byte[] Generalkey = new byte[16];
        /// <summary>
        /// Encrypts a file by writing ciphertext to a side file and then swapping it into the
        /// original name. It returns true on success and false on any exception, and the caller
        /// sees no more detail than that.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public bool EncryptXMLFile(string p_FilePath)
        {
            try
            {
                // Create a file stream
                int data = 0;
                string XMLFilePath = System.IO.Path.GetFileNameWithoutExtension(p_FilePath);
                // For C:\cases\a.xml the side file is C:\cases\a_Temp.xml, next to the original
                // with the same extension.
                string encrypted = System.IO.Path.GetDirectoryName(p_FilePath) + @"\" + XMLFilePath + "_Temp" + System.IO.Path.GetExtension(p_FilePath);
                // FileMode.Create truncates a side file left over from an earlier run instead of
                // failing.
                System.IO.FileStream fsOut = new System.IO.FileStream(encrypted, System.IO.FileMode.Create);

                // Create a RijndaelManaged object
                // with the AES algorithm.
                System.Security.Cryptography.RijndaelManaged AES = new System.Security.Cryptography.RijndaelManaged();

                //Create a CryptoStream object called cs.
                System.Security.Cryptography.CryptoStream cs = new System.Security.Cryptography.CryptoStream(fsOut, AES.CreateEncryptor(key, key), System.Security.Cryptography.CryptoStreamMode.Write);

                // Create a FileStream object from the file to encrypt.
                System.IO.FileStream fsIn = new System.IO.FileStream(p_FilePath, System.IO.FileMode.Open);
         
                // Read from the in file and write to the encrypted file.
                while ((data = fsIn.ReadByte()) != -1)
                {
                    // Bytes go one at a time into the CryptoStream, which collects them into
                    // 16-byte AES blocks before writing.
                    cs.WriteByte((byte)data);
                }

                // Close the streams and files.
                fsIn.Close();
                // Closing the CryptoStream writes the final padded block. RijndaelManaged defaults
                // to CBC with PKCS7 padding, so a 100-byte file becomes 112 bytes and a 32-byte
                // file becomes 48. Without this close the output would be cut short and could not
                // be decrypted.
                cs.Close();
                // The CryptoStream close has already closed fsOut, so this second close does
                // nothing further.
                fsOut.Close();


                // File.Move throws if the destination exists, so the original must be deleted
                // before the encrypted copy takes its name.
                System.IO.File.Delete(p_FilePath);

                
                //Move temp File to Main File to protect it.
                System.IO.File.Move(encrypted, p_FilePath );
            }
            catch (Exception exp)
            {
                // An exception before the delete leaves the original file in place. The side file
                // may remain and is overwritten on the next call.
                return false;
            }
            return true;
        }
		
		/// <summary>
		/// Returns false only when the file exists and its text, read with File.ReadAllText (which
		/// removes a byte order mark), starts with "&lt;?xml". A null or empty path, or a missing
		/// file, returns true with xmlString null. Text beginning with a space before "&lt;?xml"
		/// also counts as encrypted.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal bool IsXmlEncrypted(string p_filePath, out string xmlString)
        {
            bool isEncrypted = true;
            xmlString = null;
            if (!string.IsNullOrEmpty(p_filePath) && System.IO.File.Exists(p_filePath))
            {
                xmlString = System.IO.File.ReadAllText(p_filePath);
                if (xmlString.StartsWith("<?xml"))
                {
                    isEncrypted = false;
                }
            }
            return isEncrypted;
        }

        /// <summary>
        /// Returns the file's text, decrypting it only when IsXmlEncrypted says it is not plain
        /// XML. A plain XML file is returned exactly as IsXmlEncrypted read it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public string DecryptXMLFile(string p_FilePath)
        {
            string strReturn = string.Empty;
            try
            {
                // The out argument fills strReturn with the raw file text, or with null when the
                // path is empty or the file is missing, before any decryption is tried.
                if (IsXmlEncrypted(p_FilePath, out strReturn))
                {
                    // Create a file stream
                    System.IO.FileStream fsInTemp = new System.IO.FileStream(p_FilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite);

                    // Create a RijndaelManaged object
                    // with the AES algorithm.
                    System.Security.Cryptography.RijndaelManaged AES = new System.Security.Cryptography.RijndaelManaged();

                    //Create a CryptoStream object called cs.
                    System.Security.Cryptography.CryptoStream cs = new System.Security.Cryptography.CryptoStream(fsInTemp, AES.CreateDecryptor(key, key), System.Security.Cryptography.CryptoStreamMode.Read);

                    // The StreamReader decodes the decrypted bytes, detecting encoding from a byte
                    // order mark and otherwise reading UTF-8.
                    System.IO.StreamReader tempStream = new System.IO.StreamReader(cs);

                    // ReadToEnd pulls every block through the decryptor, and the padding is
                    // checked and removed at the end. A wrong key usually fails that check and
                    // throws.
                    strReturn = tempStream.ReadToEnd();

                    // Close the streams and files.
                    cs.Close();
                    // FileShare.ReadWrite on the open above allows other handles to the file while
                    // it is read here.
                    fsInTemp.Close();
                }

            }
            catch (Exception exp)
            {
            }
            // A missing file gets past the check and then fails to open, so null comes back. If
            // decryption throws, strReturn still holds the raw text read earlier. Callers should
            // check for both.
            return strReturn;
        }
    }
    class SourceFilesInfo
    {
        /// <summary>
        /// Unlike the other layouts, this table is created with the name "SourceFiles".
        /// PercentCompleted and SrcIsInUse are string columns like the rest, so their values are
        /// kept as text.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static DataTable getTableWithSourceFilesCols()
        {
            DataTable tbl = new DataTable("SourceFiles");

            try
            {
                // Columns of Source Files Table
                tbl.Columns.Add("CaseID");
                tbl.Columns.Add("SrcFileID");
                tbl.Columns.Add("SrcFileName");
                tbl.Columns.Add("ReaderName");
                tbl.Columns.Add("SrcIsInUse");
                tbl.Columns.Add("ScanType");
                tbl.Columns.Add("ScanStatus");
                tbl.Columns.Add("PercentCompleted");
            }
            catch
            {
            }

            return tbl;
        }
    }
}

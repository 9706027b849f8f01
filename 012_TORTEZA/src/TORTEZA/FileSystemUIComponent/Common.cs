using System;
using System.Collections.Generic;
using System.Drawing;
using RuntimeSupport;
using log4net;
using log4net.Config;

using PrinoVex.UIFramework;
using SYSLocalLibrary;
using TORTEZA.FileSystemItems;

namespace TORTEZA.FileSystemUIComponent
{
	/// <summary>
	/// Shared settings, messages, icons and logger for the file system UI.
	/// </summary>
	internal class Common
	{
		/// <summary>
		/// The file names and the logger are ready before first use of any static member. The
		/// logger is created here, but log4net is configured only when an instance is constructed.
		/// </summary>
		static Common()
		{
			ModuleInitializer.Initialize();
			WelcomeImageName = "WelcomeImage.png";
			NoPrevAvailImageName = "NoPreviewAvailable.gif";
			LogFile = LogManager.GetLogger("E01Viewer");
		}

		internal Common()
		{
			ModuleInitializer.Initialize();			
			// Reads the log4net section from the app config. Until a Common instance exists,
			// LogFile writes with log4net's default, unconfigured setup.
			XmlConfigurator.Configure();
		}

		internal class ResourceIcons
		{
			public ResourceIcons()
			{
				ModuleInitializer.Initialize();
			}

			/// <summary>
			/// Must run before any icon field is read. Until then every field is null.
			/// </summary>
			internal static void InitializeResourceIcons()
			{
				Access = Properties.Resources.access;
				Word = Properties.Resources.word;
				PowerPoint = Properties.Resources.powerpoint;
				Excel = Properties.Resources.excel;
				PDF = Properties.Resources.pdf;
				Xml = Properties.Resources.xml;
				Bat = Properties.Resources.bat;
				// Edb, Ost and Pst use resources with a 16x16 name, unlike the other icons.
				Edb = Properties.Resources.edb16_16;
				Olm = Properties.Resources.olm;
				Ost = Properties.Resources.ost16_16;
				Pst = Properties.Resources.pst16_16;
				Exe = Properties.Resources.executable;
				Text = Properties.Resources.text_document;
				Eml = Properties.Resources.eml;
				Msg = Properties.Resources.msg;
				Images = Properties.Resources.images;
				Others = Properties.Resources.other_file;
			}

			internal static Icon Access;
			internal static Icon Word;
			internal static Icon PowerPoint;
			internal static Icon Excel;
			internal static Icon PDF;
			internal static Icon Xml;
			internal static Icon Bat;
			internal static Icon Edb;
			internal static Icon Olm;
			internal static Icon Ost;
			internal static Icon Pst;
			internal static Icon Exe;
			internal static Icon Text;
			internal static Icon Eml;
			internal static Icon Msg;
			internal static Icon Images;
			internal static Icon Others;
		}

		internal class EMailFileExtension
		{
			public EMailFileExtension()
			{
				ModuleInitializer.Initialize();
			}
		}

		internal class DateSearchFiltersType
		{
			public DateSearchFiltersType()
			{
				ModuleInitializer.Initialize();
			}
		}

		/// <summary>
		/// Says which file to extract, the name to save it under, and which reader owns it.
		/// </summary>
		internal class ExtractFileParams
		{
			public ExtractFileParams()
			{
				ModuleInitializer.Initialize();
			}

			internal FileID objFileID;
			internal string strFileName;
			internal string strReaderID;
		}

		internal class XML
		{
			public XML()
			{
				ModuleInitializer.Initialize();
			}
		}

		internal class SysDirectory
		{
			public SysDirectory()
			{
				ModuleInitializer.Initialize();
			}
		}

		internal class Extensions
		{
			public Extensions()
			{
				ModuleInitializer.Initialize();
			}
		}

		internal class XMLTags
		{
			public XMLTags()
			{
				ModuleInitializer.Initialize();
			}
		}

		internal class SearchParams
		{
			public SearchParams()
			{

				ModuleInitializer.Initialize();
			}

			/// <summary>
			/// Maps a reader ID to the folders chosen in it. The folder objects are untyped.
			/// </summary>
			internal Dictionary<string, List<object>> ReaderIDToSelectedFoldersMap;
			internal SearchFilterType FilterType;
			/// <summary>
			/// From and To are used only by date filters. TextToSearch is used only by text search.
			/// </summary>
			internal DateTime From;
			internal DateTime To;			
			internal string TextToSearch;
		}

		/// <summary>
		/// Process-wide settings. All are empty except AppLanguage until something else assigns
		/// them.
		/// </summary>
		internal class AppSettings
		{
			static AppSettings()
			{
				ModuleInitializer.Initialize();
				// The language passed on every message lookup. Changing it switches the language
				// of every later message read.
				AppLanguage = "en-US";
				Company = "";
				Product = "";
				Version = "";
				VersionSequence = "";
				ProductWebsite = "";
				BuyWebsite = "";
				ReleaseBuild = "";
				AppDirPath = "";
				ScanFileExt = "";
				ReaderName = "";
				SupportWebsite = "";
			}

			public AppSettings()
			{
				ModuleInitializer.Initialize();
			}

			internal static string AppLanguage;
			internal static string Company;
			internal static string Product;
			internal static string Version;
			internal static string VersionSequence;			
			internal static string ProductWebsite;
			internal static string BuyWebsite;
			internal static string ReleaseBuild;
			internal static string AppDirPath;
			internal static string ScanFileExt;
			internal static string ReaderName;
			internal static string SupportWebsite;
		}

		/// <summary>
		/// Image-list keys for tree nodes. They must match the keys used when the images were
		/// added.
		/// </summary>
		internal class IconKeys
		{
			static IconKeys()
			{
				ModuleInitializer.Initialize();
				FolderIcon = "FolderIcon";
				PartitionIcon = "PartitionIcon";
				FileNodeIcon = "FileNodeIcon";
			}

			public IconKeys()
			{
				ModuleInitializer.Initialize();
			}

			internal static string FolderIcon;
			internal static string PartitionIcon;
			internal static string FileNodeIcon;
		}

		internal class Message
		{
			static Message()
			{
				ModuleInitializer.Initialize();
				// The resource base name is this namespace followed by ".FileSystemUIComponent",
				// loaded from the assembly that holds FileSystemUIComponent.
				Common.Message.objResourceManager = new SYSLocalLibrary.ClassResourceManager(
					typeof(Common.Message).Namespace + ".FileSystemUIComponent", typeof(FileSystemUIComponent).Assembly);

				// Read once when the class loads. Later changes to the setting are not reflected.
				Common.Message.PRODUCT_NAME = PrinoVex.UIFramework.Settings.GetSettingValue("Product");
				Common.Message.COMPANY_NAME = PrinoVex.UIFramework.Settings.GetSettingValue("Company");				
			}

			public Message()
			{
				ModuleInitializer.Initialize();
			}

			private static ClassResourceManager objResourceManager;
			/// <summary>
			/// Each message property does a lookup on every read, so it follows the current
			/// AppLanguage.
			/// </summary>
			internal static string SELECT_INPUT_TYPE
			{
				get
				{
					return Message.objResourceManager.GetString("SELECT_INPUT_TYPE", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SELECT_FILTER
			{
				get
				{
					return Message.objResourceManager.GetString("SELECT_FILTER", Common.AppSettings.AppLanguage);
				}
			}

			internal static string FILE_ALREADY_SELECTED
			{
				get
				{
					return Message.objResourceManager.GetString("FILE_ALREADY_SELECTED", Common.AppSettings.AppLanguage);
				}
			}

			internal static string CLOSE_CONFIRMATION
			{
				get
				{
					return Message.objResourceManager.GetString("CLOSE_CONFIRMATION", Common.AppSettings.AppLanguage);
				}
			}

			internal static string ANOTHER_APP_RUNNING
			{
				get
				{
					return objResourceManager.GetString("ANOTHER_APP_RUNNING", Common.AppSettings.AppLanguage);
				}
			}

			internal static string PRODUCT_NAME;
			internal static string COMPANY_NAME;
			internal static string SCANNED_ALL_FILES_ALREADY
			{
				get
				{
					return Message.objResourceManager.GetString("SCANNED_ALL_FILES_ALREADY", Common.AppSettings.AppLanguage);
				}
			}

			/// <summary>
			/// This key must match the resource name exactly, spelling included.
			/// </summary>
			internal static string SEARCH_CRIETERIA_EMPTY
			{
				get
				{
					return Message.objResourceManager.GetString("SEARCH_CRIETERIA_EMPTY", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SEARCHUSRCNTRL_PROPER_DATE
			{
				get
				{
					return Message.objResourceManager.GetString("SEARCHUSRCNTRL_PROPER_DATE", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SEARCH_RESULT_EMPTY
			{
				get
				{
					return Message.objResourceManager.GetString("SEARCH_RESULT_EMPTY", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SEARCH_TEXT_EMPTY
			{
				get
				{
					return Message.objResourceManager.GetString("SEARCH_TEXT_EMPTY", Common.AppSettings.AppLanguage);
				}
			}

			internal static string FOLDERS_NOT_SELECTED
			{
				get
				{
					return Message.objResourceManager.GetString("FOLDERS_NOT_SELECTED", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SCAN_SUCCESS
			{
				get
				{
					return Message.objResourceManager.GetString("SCAN_SUCCESS", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SCAN_FAILED
			{
				get
				{
					return Message.objResourceManager.GetString("SCAN_FAILED", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SELECTED_WRONG_FILE_PATH
			{
				get
				{
					return Message.objResourceManager.GetString("SELECTED_WRONG_FILE_PATH", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SELECTED_WRONG_FOLDER_PATH
			{
				get
				{
					return Message.objResourceManager.GetString("SELECTED_WRONG_FOLDER_PATH", Common.AppSettings.AppLanguage);
				}
			}

			internal static string NO_FILE_IN_FOLDER
			{
				get
				{
					return Message.objResourceManager.GetString("NO_FILE_IN_FOLDER", Common.AppSettings.AppLanguage);
				}
			}

			internal static string INVALID_SEARCH_DATE
			{
				get
				{
					return Message.objResourceManager.GetString("INVALID_SEARCH_DATE", Common.AppSettings.AppLanguage);
				}
			}

			internal static string SEARCH_DATE_GREATER_THAN_TODAY
			{
				get
				{
					return Message.objResourceManager.GetString("SEARCH_DATE_GREATER_THAN_TODAY", Common.AppSettings.AppLanguage);
				}
			}
		}

		internal static ILog LogFile;
		internal static string WelcomeImageName;
		internal static string NoPrevAvailImageName;
	}

	/// <summary>
	/// The explicit values may be used as image indices, so keep them stable.
	/// </summary>
	public enum FileImages
	{
		EDB = 0,
		OST = 1,
		PST = 2,
	}
}

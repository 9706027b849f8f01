using System;

namespace TORTEZA.SysMessagingItems
{
	/// <summary>
	/// This class represents the Folder structure
	/// </summary>
	[Serializable()]
	public class Folder
	{
		#region Public Properties
		/// <summary>
		/// Public fields rather than properties; the class is marked Serializable, so binary
		/// serialization captures these fields, and renaming or removing one changes the serialized
		/// shape.
		/// </summary>
		public string m_strMailboxName;
		public string m_strFolderName;
		public string m_parentFolderID;
		public string m_folderPath;
		public FolderID m_objFolderID;
		public FolderType m_FolderType;
		#endregion
		#region Constructors
		/// <summary>
		/// Default constructor
		/// </summary>
		public Folder()
		{
			m_FolderType = FolderType.Note; //default type
			m_strMailboxName = string.Empty;
			m_strFolderName = string.Empty;
			m_parentFolderID = string.Empty;
			m_folderPath = string.Empty;
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		public Folder(FolderID p_objFolderID, string p_strMailboxName, 
						string p_parentFolderID, string p_strFolderName)
		{
			// Both constructors start every folder as Note; callers set another type afterwards.
			m_FolderType = FolderType.Note;
			// This constructor leaves m_folderPath null rather than empty, unlike the default
			// constructor.
			m_objFolderID = p_objFolderID;
			m_strMailboxName = p_strMailboxName;
			m_parentFolderID = p_parentFolderID;
			m_strFolderName = p_strFolderName;
		}
		#endregion
	}
}

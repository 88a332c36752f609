/*
 * Reads a Files tool's content and wraps its folder and file records. GetAllContent makes one read
 * through a proxy that CreateInitializedFilesWebService points at the tool's data URI on the
 * context's host, with the tool's identity URL and the context's request key. It returns the
 * folders and files as two arrays. Each File keeps its tool and reports its identity URL through
 * it. Folder gives the ID, display name and parent ID that link folders and files into a tree.
 */
namespace GrooveWebServicesV12Helpers.Files
{
	using System;
	using GrooveWebServicesV12Helpers.GrooveFilesWebService;

	/// <summary>A Files tool: a root folder (with the tool's name) holding folders and files.</summary>
	public class FilesTool : Tool
	{
		public FilesTool(Space i_Space, GrooveToolsWebService.Tool i_Tool) : base(i_Space, i_Tool) { }

		/// <summary>
		/// The folders (the root folder first) and files of the tool; without recursion only the
		/// root folder's own folders and files.
		/// </summary>
		public void GetAllContent(out Folder[] o_Folders, out File[] o_Files, bool i_Recursive)
		{
			FilesContent content = CreateInitializedFilesWebService(IdentityURL, DataURI, Context).Read(i_Recursive);
			// Null folder or file lists become empty arrays, so both out arrays come back
			// non-null, possibly with length zero.
			GrooveFilesWebService.Folder[] folders = content.Folders ?? new GrooveFilesWebService.Folder[0];
			GrooveFilesWebService.File[] files = content.Files ?? new GrooveFilesWebService.File[0];
			// The order of the read is kept as it is.
			o_Folders = Array.ConvertAll(folders, folder => new Folder(folder));
			o_Files = Array.ConvertAll(files, file => new File(this, file));
		}

		public static GrooveFiles CreateInitializedFilesWebService(string i_IdentityURL, string i_TargetURI, Context i_Context)
		{
			GrooveFiles grooveFiles = new GrooveFiles();
			grooveFiles.GrooveRequestHeaderValue = new GrooveRequestHeader();
			grooveFiles.GrooveRequestHeaderValue.GrooveIdentityURL = i_IdentityURL;
			grooveFiles.GrooveRequestHeaderValue.GrooveRequestKey = i_Context.RequestKey;
			// The target URI is appended to the host as given, so it has to begin with a slash.
			grooveFiles.Url = i_Context.Host + i_TargetURI;
			grooveFiles.Timeout = i_Context.Timeout;
			return grooveFiles;
		}
	}

	public class Folder
	{
		GrooveFilesWebService.Folder m_Folder;

		public Folder(GrooveFilesWebService.Folder i_Folder)
		{
			m_Folder = i_Folder;
		}

		public string ID { get { return m_Folder.ID; } }

		public string DisplayName { get { return m_Folder.DisplayName; } }

		/// <summary>Empty for the root folder.</summary>
		public string ParentFolderID { get { return m_Folder.ParentFolderID ?? ""; } }
	}

	public class File
	{
		FilesTool m_FilesTool;
		GrooveFilesWebService.File m_File;

		public File(FilesTool i_FilesTool, GrooveFilesWebService.File i_File)
		{
			m_FilesTool = i_FilesTool;
			m_File = i_File;
		}

		public string Name { get { return m_File.Name; } }

		public string DisplayName { get { return m_File.DisplayName; } }

		/// <summary>
		/// Unlike Folder.ParentFolderID, a null here is passed through as is, so a file's parent
		/// may be null rather than empty.
		/// </summary>
		public string ParentFolderID { get { return m_File.ParentFolderID; } }

		public string URI { get { return m_File.URI; } }

		/// <summary>The URI that Local.LaunchFile opens.</summary>
		public string LaunchURI { get { return m_File.LaunchURI; } }

		public DateTime Created { get { return m_File.Created; } }

		public string CreatedBy { get { return m_File.CreatedBy; } }

		public DateTime Modified { get { return m_File.Modified; } }

		public string ModifiedBy { get { return m_File.ModifiedBy; } }

		/// <summary>
		/// Taken from the tool, so every file from one read reports the same identity.
		/// </summary>
		public string IdentityURL { get { return m_FilesTool.IdentityURL; } }

		public FilesTool FilesTool { get { return m_FilesTool; } }
	}
}

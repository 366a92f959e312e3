using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using Telerik.WebControls.RadEditorUtils;
using System.Configuration;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.DBFileBrowserContentProvider
{
	/// <summary>
	/// Allows us to separate the file browser from the actual data source 
	/// </summary>
	public class DBContentProvider :  FileBrowserContentProvider
	{				
		private DataServer _dataServer = null;
		private string _itemHandlerPath = null;

		private DataServer DataServer
		{
			get
			{
                if (_dataServer == null)
                {
				    string connectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};User ID=;Password=;",
                        Context.Server.MapPath(ConfigurationSettings.AppSettings["Telerik.WebControls.EditorExamples.FileBrowserDatabase"]));
				    _dataServer = new DataServer(connectionString);
                }
				return _dataServer;
			}
		}

		private string ItemHandlerPath
		{
			get { return _itemHandlerPath; }
		}

		// all permissions for everything
		private PathPermissions  fullPermissions = PathPermissions.Read | PathPermissions.Upload | PathPermissions.Delete;

		/// <summary>
		/// RadEditor constructor
		/// </summary>
		/// <param name="context">the HttpContext</param>
		/// <param name="searchPatterns">list with allowed extensions</param>
		/// <param name="viewPaths">the physical paths which will be returned by GetPaths() - used w/o asp.net cache only</param>
		/// <param name="selectedUrl">the url of the currently selected image/document - used w/o asp.net cache only</param>
		public DBContentProvider(HttpContext context, String[] searchPatterns , String[] viewPaths , String[] uploadPaths, String[] deletePaths, String selectedUrl, String selectedItemTag) 
			: base(context, searchPatterns, viewPaths, uploadPaths, deletePaths, selectedUrl, selectedItemTag)
		{
			_itemHandlerPath = ConfigurationSettings.AppSettings["Telerik.WebControls.EditorExamples.ItemHandler"];
			if (_itemHandlerPath.StartsWith("~/"))
				_itemHandlerPath = HttpContext.Current.Request.ApplicationPath.TrimEnd('/') + _itemHandlerPath.Substring(1);

			/* SelectedItemTag cannot be converted back to virtual item path in advance because the page is not known yet, so it needs to be converted separately later. */
			if (SelectedItemTag != null && SelectedItemTag != String.Empty)
				SelectedItemTag = ExtractPath(RemoveProtocolNameAndServerName(SelectedItemTag));
		}
		#region Custom methods to work with the virtual path

		private string GetItemUrl(string virtualItemPath) 
		{
			return String.Format("{0}?path={1}", ItemHandlerPath, virtualItemPath);
		}

		private string ExtractPath(string itemUrl)
		{
			if (itemUrl == null)
				return String.Empty;
			if (itemUrl.StartsWith(_itemHandlerPath))
				return itemUrl.Substring(GetItemUrl(String.Empty).Length);
			return itemUrl;
		}

		private string GetName(string path)
		{
			if (path == null)
				return String.Empty;
			return path.Substring(path.LastIndexOf('/') + 1);
		}

		private string GetDirectoryPath(string path)
		{
			return path.Substring(0, path.LastIndexOf('/') + 1);
		}

		private bool IsChildOf(string parentPath, string childPath)
		{
			return childPath.StartsWith(parentPath);
		}

		private string EndWithSlash(string path)
		{
			if (!path.EndsWith("/"))
				return path + "/";

			return path;
		}
		private string CombinePath(string path1, string path2)
		{
			if (path1.EndsWith("/"))
                return String.Format("{0}{1}", path1, path2);

            if (path1.EndsWith("\\"))
                path1 = path1.Substring(0,path1.Length - 1);
			
			return String.Format("{0}/{1}", path1, path2);

		}


		#endregion
		#region Methods for generating Content provider model from database


		private DirectoryItem[] GetChildDirectories ( string path )
		{
			if (!IsChildOf(path, ExtractPath(SelectedUrl)))
			{
				return new DirectoryItem[0];
			}

			DirectoryItem[] childDirectoryItems;

			DataRow[] directoryRows = DataServer.GetChildDirectoryRows(path);
			childDirectoryItems = new DirectoryItem[directoryRows.Length];	

			for (int i = 0; i<directoryRows.Length; i++)
			{
				DataRow directoryRow = directoryRows[i];
				string directoryName = directoryRow["Name"].ToString();

				string virtualPath = EndWithSlash(CombinePath(path, directoryName));

				childDirectoryItems[i] = new DirectoryItem
					(
					directoryName,
					string.Empty,
					virtualPath,
					virtualPath,
					fullPermissions,
					GetChildFiles(virtualPath),
					GetChildDirectories(virtualPath)
					);
			}

			return childDirectoryItems;
		}

		// gets the FileItems that are decendents of the "path" directory
		private FileItem[] GetChildFiles(string path)
		{
			if (!IsChildOf(path, ExtractPath(SelectedUrl)))
			{
				return new FileItem[0];
			}

			DataRow[] fileRows = DataServer.GetChildFileRows(path);
			ArrayList fileItems = new ArrayList();

			// create FileItem instances.  Add them to an ArrayList
			for (int i = 0; i<fileRows.Length; i++) 
			{
				DataRow fileRow = fileRows[i];
				string name = fileRow["Name"].ToString();
				if (IsExtensionAllowed(Path.GetExtension(name)))
				{
					string itemPath = CombinePath(path, name);
					fileItems.Add(new FileItem(name, Path.GetExtension(name), (int)fileRow["Size"], String.Empty, GetItemUrl(itemPath), itemPath, fullPermissions));
				}
			}
				
			// return an array of FileItem instances
			return (FileItem[])fileItems.ToArray(typeof(FileItem));
		}

		// file mask defined in aspx by the SearchPatterns property
		private bool IsExtensionAllowed(string extension)
		{
			return (Array.IndexOf(SearchPatterns, "*.*") >= 0) || (Array.IndexOf(SearchPatterns, "*" + extension.ToLower()) >= 0);
		}

		private string RemoveLastSlash(string path)
		{
			if (path.EndsWith("/"))
				return path.Substring(0, path.Length - 1);
			return path;
		}
		#endregion
		#region Methods for finding and returning contents
		/// <summary> 
		/// Override this method to return a DirectoryItem structure if the DisplayMode is ExplorerTreeView
		/// </summary>
		public override DirectoryItem ResolveRootDirectoryAsTree(string path)
		{
			DirectoryItem rootDirectory = new DirectoryItem
				(
				GetName(path),
				GetDirectoryPath(path),
				string.Empty,
				string.Empty,
				fullPermissions,
				GetChildFiles(path),
				GetChildDirectories(path)
				);

			return rootDirectory;
		}

		/// <summary>
		/// Override this method to return a RootDirectoryAsList structure if the DisplayMode is ExplorerTreeView
		/// </summary>
		public override DirectoryItem[] ResolveRootDirectoryAsList(string path)
		{
			DataRow[] directoryRows = DataServer.GetAllDirectoryRows(path);
			DirectoryItem[] rootChildren = new DirectoryItem[directoryRows.Length];

			for (int i = 0; i<directoryRows.Length; i++)
			{
				DataRow directoryRow = directoryRows[i];
				string directoryPath = RemoveLastSlash(DataServer.GetItemPath(directoryRow));
				rootChildren[i] = new DirectoryItem
						(
						directoryRow["Name"].ToString(),
						GetDirectoryPath(directoryPath),
						string.Empty,
						string.Empty,
						fullPermissions,
						GetChildFiles(directoryPath),
						new DirectoryItem[0]
						);
			}
			return rootChildren;
		}
	

		/// <summary>
		/// Use the following method to return a DirectoryItem structure when the DisplayMode is ExplorerTreeView.
		/// </summary>
		public override DirectoryItem ResolveDirectory(string path)
		{	
			DirectoryItem[] virtualDirectories = (DisplayMode == FileBrowserDisplayMode.ExplorerTreeView) ?  GetChildDirectories(path) :  new DirectoryItem[0];
			return new DirectoryItem
				(
				GetName(path),
				EndWithSlash(GetDirectoryPath(path)),
				string.Empty,
				string.Empty,
				fullPermissions,
				GetChildFiles(path),
				virtualDirectories
				);
		}

		/// <summary>
		/// Returns the file name component of the given path.		
		/// </summary>
		/// <returns>If path is null, this method returns String.Empty. Otherwise, this method returns the image Name from path.</returns>		
		public override string GetFileName(string url)
		{
			return GetName(url);
		}

		/// <summary> 
		/// Returns the directory component of the given path. 
		/// </summary> 
		/// <returns>The directory part of the path.</returns>
		public override string GetPath(string url)
		{
			return GetDirectoryPath(ExtractPath(RemoveProtocolNameAndServerName(url)));
		}
	

		/// <summary>
		/// Returns an image stream, based upon its url
		/// </summary>
		public override Stream GetFile(string url)
		{
			byte[] content = DataServer.GetContent(ExtractPath(RemoveProtocolNameAndServerName(url)));
			if (content != null)
			{
				return new MemoryStream(content);
			}
			return null;
		}

		/// <summary> 
		/// Stores a bitmap image to a given location 
		/// </summary> 
		/// <returns>Empty string if the operation is successful, otherwise the upload failure message claiming the reason for failure. </returns>
		public override string StoreBitmap(Bitmap bitmap, string url, ImageFormat format)
		{
			string path = ExtractPath(RemoveProtocolNameAndServerName(url));
			string name = GetName(path);
			string dirPath = GetPath(path);

			//Generate the file as a temporary one.
			string tempFileName = Path.GetTempFileName();
			bitmap.Save(tempFileName, format);

			//Create a byte array that will later be stored in the database.
			byte[] image;
			using (FileStream reader = File.OpenRead(tempFileName))
			{
				int byteSize = (int)reader.Length;
				image = new byte[byteSize];
				reader.Read(image, 0, byteSize);
			}

			//Delete the temporary image.
			if (File.Exists(tempFileName))
				File.Delete(tempFileName);

			string mimeType = null;
			foreach (ImageCodecInfo codec in ImageCodecInfo.GetImageEncoders())
				if (codec.FormatID == format.Guid)
					mimeType = codec.MimeType;
			DataServer.CreateItem(name, dirPath, mimeType, false, image.Length, image);
            return String.Empty;
		}
	

		/// <summary> 
		/// Stores the uploaded document at the selected location </summary> 
		/// <returns> Empty string if the operation is successful, otherwise the upload failure message claiming the reason for failure. </returns>
		public override string StoreFile( HttpPostedFile file, string path, string name, params string[] arguments )
		{
			int size = (int)file.InputStream.Length;
			byte[] content = new byte[size];
			file.InputStream.Read(content, 0, size);
			string itemPath = CombinePath(path, name);
			if (DataServer.GetItemRow(itemPath) != null)
				DataServer.ReplaceItemContent(itemPath, content);
			else
				DataServer.CreateItem(name, path, file.ContentType, false, size, content);
            return String.Empty;
		}

		/// <summary>
		/// Deletes a file.
		/// </summary>		
		/// <returns> Empty string if the operation is successful, otherwise the delete failure message claiming the reason for failure. </returns>
		public override string DeleteFile( string path )
		{
			DataServer.DeleteItem(path);
            return String.Empty;
		}
		
		/// <summary>
		/// Deletes a directory.
		/// </summary>
		/// <returns> Empty string if the operation is successful, otherwise the delete failure message claiming the reason for failure. </returns>
		public override string DeleteDirectory( string path )
		{
			DataServer.DeleteItem(path);
			return String.Empty;
		}


		/// <summary>
		/// Creates a new directory
		/// </summary>
		/// <returns>Empty string if the operation is successful, otherwise the create failure message claiming the reason for failure. </returns>
		public override string CreateDirectory(string path, string name)
		{	
			DataServer.CreateItem(name, path, string.Empty, true, 0, new byte[0]);
			return String.Empty;
		}
		#endregion	
		/// <summary>
		/// Specify this virtual property to indicate whether directories can be created or not.
		/// </summary>
		public override bool CanCreateDirectory
		{
			get { return true; }
		}


	}
}

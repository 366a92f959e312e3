// Part of the editor control stand-in (see RadEditor.cs): the base class and item types of a file
// browser content provider, and a plain file browser that the editor shows when it is given a
// provider's type name. Only what the example's provider and its page use.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using Telerik.WebControls.RadEditorUtils;

namespace Telerik.WebControls.RadEditorUtils
{
	[Flags]
	public enum PathPermissions { Read = 1, Upload = 2, Delete = 4 }

	public enum FileBrowserDisplayMode { ExplorerTreeView, ListView }

	public class DirectoryItem
	{
		public DirectoryItem(string name, string location, string fullPath, string tag, PathPermissions permissions, FileItem[] files, DirectoryItem[] directories)
		{
			Name = name; Location = location; FullPath = fullPath; Tag = tag; Permissions = permissions; Files = files; Directories = directories;
		}
		public string Name, Location, FullPath, Tag;
		public PathPermissions Permissions;
		public FileItem[] Files;
		public DirectoryItem[] Directories;
	}

	public class FileItem
	{
		public FileItem(string name, string extension, int length, string location, string url, string tag, PathPermissions permissions)
		{
			Name = name; Extension = extension; Length = length; Location = location; Url = url; Tag = tag; Permissions = permissions;
		}
		public string Name, Extension, Location, Url, Tag;
		public int Length;
		public PathPermissions Permissions;
	}

	public abstract class FileBrowserContentProvider
	{
		/// <summary>
		/// viewPaths, uploadPaths and deletePaths are dropped in this stub, unlike the real base
		/// class, which keeps them for the provider as its ViewPaths, UploadPaths and DeletePaths.
		/// </summary>
		protected FileBrowserContentProvider(HttpContext context, string[] searchPatterns, string[] viewPaths, string[] uploadPaths, string[] deletePaths, string selectedUrl, string selectedItemTag)
		{
			Context = context; SearchPatterns = searchPatterns; SelectedUrl = selectedUrl; SelectedItemTag = selectedItemTag;
		}
		public HttpContext Context { get; private set; }
		public string[] SearchPatterns { get; private set; }
		public string SelectedUrl { get; private set; }
		public string SelectedItemTag { get; set; }
		public FileBrowserDisplayMode DisplayMode { get; set; }

		protected string RemoveProtocolNameAndServerName(string url)
		{
			return Regex.Replace(url, "^[a-zA-Z]+://[^/]*", "");
		}

		public abstract DirectoryItem ResolveRootDirectoryAsTree(string path);
		public abstract DirectoryItem[] ResolveRootDirectoryAsList(string path);
		public abstract DirectoryItem ResolveDirectory(string path);
		public abstract string GetFileName(string url);
		public abstract string GetPath(string url);
		public abstract Stream GetFile(string url);
		public abstract string StoreBitmap(Bitmap bitmap, string url, ImageFormat format);
		public abstract string StoreFile(HttpPostedFile file, string path, string name, params string[] arguments);
		public abstract string DeleteFile(string path);
		public abstract string DeleteDirectory(string path);
		public abstract string CreateDirectory(string path, string name);
		public virtual bool CanCreateDirectory { get { return false; } }
	}
}

namespace Telerik.WebControls
{
	public partial class RadEditor
	{
		public string FileBrowserContentProviderTypeName { get { return Get<string>("FileBrowserContentProviderTypeName", null); } set { ViewState["FileBrowserContentProviderTypeName"] = value; } }
		public string FileBrowserSearchPatterns { get { return Get("FileBrowserSearchPatterns", "*.*"); } set { ViewState["FileBrowserSearchPatterns"] = value; } }
		public string FileBrowserViewPaths { get { return Get("FileBrowserViewPaths", "/"); } set { ViewState["FileBrowserViewPaths"] = value; } }
		public string FileBrowserUploadPaths { get { return Get("FileBrowserUploadPaths", ""); } set { ViewState["FileBrowserUploadPaths"] = value; } }
		public string FileBrowserDeletePaths { get { return Get("FileBrowserDeletePaths", ""); } set { ViewState["FileBrowserDeletePaths"] = value; } }

		private string ViewPath { get { return FileBrowserViewPaths.Split(',')[0]; } }
		private string OpenFolder { get { return Get("OpenFolder", ViewPath); } set { ViewState["OpenFolder"] = value; } }
		private string PickedUrl { get { return Get<string>("PickedUrl", null); } set { ViewState["PickedUrl"] = value; } }
		private FileBrowserDisplayMode BrowserMode { get { return Get("BrowserMode", FileBrowserDisplayMode.ExplorerTreeView); } set { ViewState["BrowserMode"] = value; } }

		private FileBrowserContentProvider CreateProvider()
		{
			FileBrowserContentProvider provider = (FileBrowserContentProvider)Activator.CreateInstance(Type.GetType(FileBrowserContentProviderTypeName, true),
				Context, FileBrowserSearchPatterns.Split(','), FileBrowserViewPaths.Split(','), FileBrowserUploadPaths.Split(','),
				FileBrowserDeletePaths.Split(','), PickedUrl ?? OpenFolder, "");
			provider.DisplayMode = BrowserMode;
			return provider;
		}

		private string Posted(string name) { return posted[UniqueID + "_fb" + name]; }

		private void BrowserAction()
		{
			FileBrowserContentProvider provider = CreateProvider();
			HttpPostedFile file = Context.Request.Files[UniqueID + "_fbFile"];
			if (Posted("Mode") != null)
				BrowserMode = (FileBrowserDisplayMode)Enum.Parse(typeof(FileBrowserDisplayMode), Posted("Mode"));
			else if (Posted("Open") != null)
			{
				OpenFolder = Posted("Open");
				PickedUrl = null;
			}
			else if (Posted("Pick") != null)
				PickedUrl = Posted("Pick");
			else if (Posted("Upload") != null && file != null && file.FileName != "")
				provider.StoreFile(file, OpenFolder, Path.GetFileName(file.FileName));
			else if (Posted("Create") != null && provider.CanCreateDirectory && Posted("Folder") != "")
				provider.CreateDirectory(OpenFolder, Posted("Folder"));
			else if (Posted("DeleteFile") != null)
			{
				provider.DeleteFile(Posted("DeleteFile"));
				PickedUrl = null;
			}
			else if (Posted("DeleteFolder") != null)
			{
				provider.DeleteDirectory(Posted("DeleteFolder"));
				OpenFolder = null;
				PickedUrl = null;
			}
			else if (Posted("Resize") != null)
			{
				string url = Posted("Resize"), name = provider.GetFileName(url);
				using (Stream stream = provider.GetFile(url))
				using (Image image = Image.FromStream(stream))
				using (Bitmap copy = new Bitmap(image, int.Parse(Posted("Width")), int.Parse(Posted("Height"))))
					provider.StoreBitmap(copy, provider.GetPath(url) + Path.GetFileNameWithoutExtension(name) + "_" + copy.Width + "x" + copy.Height + Path.GetExtension(name), ImageFormat.Gif);
			}
		}

		private string Button(string action, string value, string text)
		{
			return string.Format("<button type=\"submit\" name=\"{0}_fb{1}\" value=\"{2}\">{3}</button>", UniqueID, action, HttpUtility.HtmlAttributeEncode(value), HttpUtility.HtmlEncode(text));
		}

		private void RenderBrowser(HtmlTextWriter writer)
		{
			FileBrowserContentProvider provider = CreateProvider();
			writer.Write("<fieldset class=\"FileBrowser\"><legend>File browser</legend>{0}{1}<p>Open folder: {2}</p>",
				Button("Mode", "ExplorerTreeView", "Tree view"), Button("Mode", "ListView", "List view"), HttpUtility.HtmlEncode(OpenFolder));
			writer.Write("<p><input type=\"file\" name=\"{0}_fbFile\" />{1}</p>", UniqueID, Button("Upload", "1", "Upload"));
			if (provider.CanCreateDirectory)
				writer.Write("<p><input type=\"text\" name=\"{0}_fbFolder\" />{1}</p>", UniqueID, Button("Create", "1", "Create folder"));
			writer.Write("<ul class=\"{0}\">", BrowserMode);
			if (BrowserMode == FileBrowserDisplayMode.ExplorerTreeView)
			{
				RenderDirectory(writer, provider.ResolveRootDirectoryAsTree(ViewPath));
				writer.Write("</ul><ul class=\"OpenFolder\">");
				RenderDirectory(writer, provider.ResolveDirectory(OpenFolder));
			}
			else
				foreach (DirectoryItem directory in provider.ResolveRootDirectoryAsList(ViewPath))
					RenderDirectory(writer, directory);
			writer.Write("</ul>");
			if (PickedUrl != null)
				writer.Write("<p class=\"Picked\">Picked: {0} in {1} <input type=\"text\" name=\"{2}_fbWidth\" value=\"20\" /> x <input type=\"text\" name=\"{2}_fbHeight\" value=\"20\" />{3}</p>",
					HttpUtility.HtmlEncode(provider.GetFileName(PickedUrl)), HttpUtility.HtmlEncode(provider.GetPath(PickedUrl)), UniqueID, Button("Resize", PickedUrl, "Save resized copy"));
			writer.Write("</fieldset>");
		}

		private void RenderDirectory(HtmlTextWriter writer, DirectoryItem directory)
		{
			string path = directory.FullPath != "" ? directory.FullPath : directory.Location + directory.Name;
			if (!path.EndsWith("/"))
				path += "/";
			writer.Write("<li class=\"folder\">{0}{1}<ul>", Button("Open", path, path), path == ViewPath ? "" : Button("DeleteFolder", path, "Delete"));
			foreach (FileItem file in directory.Files)
				writer.Write("<li class=\"file\"><a href=\"{0}\">{1}</a> {2} bytes {3}{4}</li>", HttpUtility.HtmlAttributeEncode(file.Url),
					HttpUtility.HtmlEncode(file.Name), file.Length, Button("Pick", file.Url, "Pick"), Button("DeleteFile", file.Tag, "Delete"));
			foreach (DirectoryItem child in directory.Directories)
				RenderDirectory(writer, child);
			writer.Write("</ul></li>");
		}
	}
}

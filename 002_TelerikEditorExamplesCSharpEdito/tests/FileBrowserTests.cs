/// <summary>
/// Walks the DB file browser page through one full round as a user would, checking the HTML after
/// each post: create a folder, open it, upload, list in both display modes, fetch a file through
/// ItemHandler.ashx, pick it, save a resized copy and delete. Each step relies on the state left by
/// the one before.
/// </summary>
public class FileBrowserTests
{
	// a 2x2 GIF
	private static readonly byte[] Gif = Convert.FromBase64String("R0lGODlhAgACAIAAAP8AAAAA/ywAAAAAAgACAAACAoRRADs=");

	[Fact]
	public void FolderAndFileCanBeCreatedListedOpenedCopiedAndDeleted()
	{
		// A fresh folder name on each run keeps runs apart in the shared database.
		string folder = "f" + Guid.NewGuid().ToString("N").Substring(0, 8), path = "/Root/" + folder + "/";
		Site site = new Site("DBFileBrowserContentProvider/Default.aspx");
		site.Post("RadEditor1_fbFolder", folder, "RadEditor1_fbCreate", "1");
		site.Post("RadEditor1_fbOpen", path);
		Assert.Contains("Open folder: " + path, site.Html);
		site.Upload("RadEditor1_fbFile", "dot.gif", Gif, "RadEditor1_fbUpload", "1");
		site.Upload("RadEditor1_fbFile", "notes.txt", new byte[] { 65 }, "RadEditor1_fbUpload", "1");
		string link = "ItemHandler.ashx?path=" + path + "dot.gif";
		Assert.Contains(link + "\">dot.gif</a> " + Gif.Length + " bytes", site.Html);
		Assert.DoesNotContain("notes.txt", site.Html);
		Assert.Equal(Gif, site.Client.GetByteArrayAsync(Site.Root + "DBFileBrowserContentProvider/" + link).Result);
		site.Post("RadEditor1_fbMode", "ListView");
		Assert.Contains(link + "\">dot.gif</a> " + Gif.Length + " bytes", site.Html);
		site.Post("RadEditor1_fbPick", "/EditorExamplesCS/Editor/Examples/DBFileBrowserContentProvider/" + link);
		Assert.Contains("Picked: dot.gif in " + path, site.Html);
		// BrowserAction names the copy after the picked file: dot + _ + 4 + x + 3 + .gif gives
		// dot_4x3.gif.
		site.Post("RadEditor1_fbWidth", "4", "RadEditor1_fbHeight", "3", "RadEditor1_fbResize", "/EditorExamplesCS/Editor/Examples/DBFileBrowserContentProvider/" + link);
		Assert.Contains(">dot_4x3.gif</a>", site.Html);
		Assert.Equal("GIF8", System.Text.Encoding.ASCII.GetString(site.Client.GetByteArrayAsync(Site.Root + "DBFileBrowserContentProvider/" + link.Replace("dot.gif", "dot_4x3.gif")).Result, 0, 4));
		site.Post("RadEditor1_fbDeleteFile", path + "dot.gif");
		Assert.DoesNotContain(">dot.gif</a>", site.Html);
		Assert.Contains(">dot_4x3.gif</a>", site.Html);
		site.Post("RadEditor1_fbDeleteFolder", path);
		Assert.DoesNotContain(folder, site.Html);
	}
}

/*
 * Streams one stored file to the client. A DBContentProvider built for this request resolves the
 * decoded raw URL, a missing file gives 404, and the content type comes from the extension in the
 * path query value.
 */
using System.IO;
using System.Web;

namespace Telerik.EditorExamplesCSharp.Editor.Examples.DBFileBrowserContentProvider
{
	/// <summary>
	/// Answers ?path= with the content of that file of the file browser's database.
	/// </summary>
	public class ItemHandler : IHttpHandler
	{
		public bool IsReusable
		{
			get { return false; }
		}

		public void ProcessRequest(HttpContext context)
		{
			DBContentProvider provider = new DBContentProvider(context, new string[] { "*.*" }, null, null, null, "", "");
			using (Stream file = provider.GetFile(HttpUtility.UrlDecode(context.Request.RawUrl)))
			{
				if (file == null)
				{
					context.Response.StatusCode = 404;
					return;
				}
				context.Response.ContentType = MimeMapping.GetMimeMapping(context.Request.QueryString["path"]);
				file.CopyTo(context.Response.OutputStream);
			}
		}
	}
}

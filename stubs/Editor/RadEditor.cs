// Stand-in for the rich-text editor control that the example pages use; the real control is not
// available here. It edits the content as HTML in a plain textarea with a Submit button, shows every
// setting it is given so that a user can see it, filters posted content by its content filters and
// hosts a plain file browser (FileBrowser.cs). Only the members that the pages use.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;
using Telerik.WebControls.RadEditorUtils;

namespace Telerik.WebControls
{
	public enum EditorToolbarMode { Default, ShowOnFocus, Floating }

	[ValidationProperty("Html")]
	public partial class RadEditor : WebControl, IPostBackDataHandler
	{
		public event EventHandler SubmitClicked;
		private NameValueCollection posted;

		private T Get<T>(string key, T value) { object o = ViewState[key]; return o == null ? value : (T)o; }
		// A list or collection that the page fills is kept in the view state too, so it is there again after a postback.
		private T Keep<T>(string key, T value) { object o = ViewState[key]; if (o == null) ViewState[key] = o = value; return (T)o; }

		public string Html { get { return Get("Html", ""); } set { ViewState["Html"] = value; } }
		public string Skin { get { return Get("Skin", "Default"); } set { ViewState["Skin"] = value; } }
		public string SkinsPath { get { return Get("SkinsPath", "~/RadControls/Editor/Skins"); } set { ViewState["SkinsPath"] = value; } }
		public string Language { get { return Get("Language", "en-US"); } set { ViewState["Language"] = value; } }
		public string ToolsFile { get { return Get<string>("ToolsFile", null); } set { ViewState["ToolsFile"] = value; } }
		public EditorToolbarMode ToolbarMode { get { return Get("ToolbarMode", EditorToolbarMode.Default); } set { ViewState["ToolbarMode"] = value; } }
		public bool Editable { get { return Get("Editable", true); } set { ViewState["Editable"] = value; } }
		public bool HasPermission { get { return Get("HasPermission", true); } set { ViewState["HasPermission"] = value; } }

		public bool AllowScripts { get { return Get("AllowScripts", false); } set { ViewState["AllowScripts"] = value; } }
		public bool ConvertTagsToLower { get { return Get("ConvertTagsToLower", true); } set { ViewState["ConvertTagsToLower"] = value; } }
		public bool ConvertFontToSpan { get { return Get("ConvertFontToSpan", true); } set { ViewState["ConvertFontToSpan"] = value; } }
		public bool ConvertToXhtml { get { return Get("ConvertToXhtml", true); } set { ViewState["ConvertToXhtml"] = value; } }
		public bool StripAbsoluteAnchorPaths { get { return Get("StripAbsoluteAnchorPaths", false); } set { ViewState["StripAbsoluteAnchorPaths"] = value; } }
		public bool StripAbsoluteImagesPaths { get { return Get("StripAbsoluteImagesPaths", false); } set { ViewState["StripAbsoluteImagesPaths"] = value; } }
		public string AnchorPathToStrip { get { return Get("AnchorPathToStrip", ""); } set { ViewState["AnchorPathToStrip"] = value; } }
		public string ImagesPathToStrip { get { return Get("ImagesPathToStrip", ""); } set { ViewState["ImagesPathToStrip"] = value; } }

		public List<string> FontNames { get { return Keep("FontNames", new List<string>()); } }
		public List<int> FontSizes { get { return Keep("FontSizes", new List<int>()); } }
		public List<string> Colors { get { return Keep("Colors", new List<string>()); } }
		public List<string> Symbols { get { return Keep("Symbols", new List<string>()); } }
		public NameValueCollection CssClasses { get { return Keep("CssClasses", new NameValueCollection()); } }
		public NameValueCollection Languages { get { return Keep("Languages", new NameValueCollection()); } }
		public NameValueCollection Paragraphs { get { return Keep("Paragraphs", new NameValueCollection()); } }
		public NameValueCollection Snippets { get { return Keep("Snippets", new NameValueCollection()); } }
		public List<Module> Modules { get { return Keep("Modules", new List<Module>()); } }
		public List<RadEditorUtils.ContextMenu> ContextMenus { get { return Keep("ContextMenus", new List<RadEditorUtils.ContextMenu>()); } }
		public List<Toolbar> Toolbars { get { return Keep("Toolbars", new List<Toolbar>()); } }
		public Link Links { get { return Keep("Links", new Link("", "")); } }

		public bool LoadPostData(string postDataKey, NameValueCollection values)
		{
			posted = values;
			if (Editable && HasPermission)
				Html = Filter(values[UniqueID]);
			return true;
		}

		public void RaisePostDataChangedEvent()
		{
			if (posted[UniqueID + "_Submit"] != null && SubmitClicked != null)
				SubmitClicked(this, EventArgs.Empty);
			if (FileBrowserContentProviderTypeName != null)
				BrowserAction();
		}

		private string Filter(string html)
		{
			if (!AllowScripts)
				html = Regex.Replace(html, @"<script\b.*?</script\s*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
			if (ConvertFontToSpan)
			{
				html = Regex.Replace(html, @"<font\b([^>]*)>", m => "<span style=\"" + FontStyle(m.Groups[1].Value) + "\">", RegexOptions.IgnoreCase);
				html = Regex.Replace(html, @"</font\s*>", "</span>", RegexOptions.IgnoreCase);
			}
			if (ConvertTagsToLower)
				html = Regex.Replace(html, @"</?[A-Za-z][\w:]*", m => m.Value.ToLowerInvariant());
			if (ConvertToXhtml)
				html = Regex.Replace(html, @"<(br|hr|img|input|meta|link|area|col|base|param)\b([^>]*?)\s*/?>", "<$1$2 />", RegexOptions.IgnoreCase);
			if (StripAbsoluteAnchorPaths && AnchorPathToStrip != "")
				html = Regex.Replace(html, @"(<a\b[^>]*\bhref\s*=\s*[""']?)" + Regex.Escape(AnchorPathToStrip), "$1", RegexOptions.IgnoreCase);
			if (StripAbsoluteImagesPaths && ImagesPathToStrip != "")
				html = Regex.Replace(html, @"(<img\b[^>]*\bsrc\s*=\s*[""']?)" + Regex.Escape(ImagesPathToStrip), "$1", RegexOptions.IgnoreCase);
			return html;
		}

		private static readonly string[] fontSizes = { "x-small", "small", "medium", "large", "x-large", "xx-large", "xxx-large" };

		private static string FontStyle(string attributes)
		{
			string style = "";
			foreach (Match m in Regex.Matches(attributes, @"(\w+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))"))
			{
				string value = m.Groups[2].Value + m.Groups[3].Value + m.Groups[4].Value;
				int size;
				switch (m.Groups[1].Value.ToLowerInvariant())
				{
					case "face": style += "font-family: " + value + "; "; break;
					case "color": style += "color: " + value + "; "; break;
					case "size": if (int.TryParse(value, out size) && size >= 1 && size <= 7) style += "font-size: " + fontSizes[size - 1] + "; "; break;
				}
			}
			return style.Trim();
		}

		protected override void Render(HtmlTextWriter writer)
		{
			if (!HasPermission)
			{
				writer.Write("<div class=\"RadEditorContent\">" + Html + "</div>");
				return;
			}
			writer.Write("<link rel=\"stylesheet\" type=\"text/css\" href=\"{0}/{1}/Editor.css\" />", ResolveUrl(SkinsPath), Skin);
			writer.Write("<div class=\"RadEditor\" lang=\"{0}\" data-toolbarmode=\"{1}\">", Language, ToolbarMode);
			if (Editable)
			{
				XmlDocument tools = new XmlDocument();
				if (ToolsFile == null)
					using (Stream stream = typeof(RadEditor).Assembly.GetManifestResourceStream("ToolsFile.xml"))
						tools.Load(stream);
				else
					tools.Load(MapPathSecure(ToolsFile));
				foreach (XmlElement toolbar in tools.SelectNodes("/root/tools"))
				{
					writer.Write("<div class=\"toolbar\" title=\"{0}\">", toolbar.GetAttribute("name"));
					foreach (XmlElement tool in toolbar.SelectNodes("tool"))
						writer.Write("<button type=\"button\">{0}</button>", tool.GetAttribute("name"));
					writer.Write("</div>");
				}
				foreach (Toolbar toolbar in Toolbars)
					RenderTools(writer, "toolbar", toolbar.Name, toolbar.Tools);
				foreach (RadEditorUtils.ContextMenu menu in ContextMenus)
					RenderTools(writer, "contextmenu", menu.Name, menu.Tools);
				RenderList(writer, "FontNames", FontNames, FontNames);
				RenderList(writer, "FontSizes", FontSizes, FontSizes);
				RenderList(writer, "Colors", Colors, Colors);
				RenderList(writer, "Symbols", Symbols, Symbols);
				RenderList(writer, "CssClasses", CssClasses.AllKeys, Array.ConvertAll(CssClasses.AllKeys, k => CssClasses[k]));
				RenderList(writer, "Languages", Array.ConvertAll(Languages.AllKeys, k => Languages[k]), Languages.AllKeys);
				RenderList(writer, "Paragraphs", Paragraphs.AllKeys, Array.ConvertAll(Paragraphs.AllKeys, k => Paragraphs[k]));
				RenderList(writer, "Snippets", Snippets.AllKeys, Array.ConvertAll(Snippets.AllKeys, k => Snippets[k]));
				RenderList(writer, "Modules", Modules.ConvertAll(m => m.Name), Modules.ConvertAll(m => m.DockingZoneId));
				writer.Write("<ul class=\"Links\">");
				RenderLinks(writer, Links);
				writer.Write("</ul>");
			}
			writer.Write("<textarea id=\"{0}\" name=\"{1}\" rows=\"12\" cols=\"80\"{2}>{3}</textarea>",
				ClientID, UniqueID, Editable ? "" : " readonly=\"readonly\"", HttpUtility.HtmlEncode(Html));
			if (Editable)
				writer.Write("<input type=\"submit\" name=\"{0}_Submit\" value=\"Submit\" />", UniqueID);
			if (FileBrowserContentProviderTypeName != null)
				RenderBrowser(writer);
			writer.Write("</div>");
		}

		private static void RenderTools(HtmlTextWriter writer, string cssClass, string name, List<ToolbarTool> tools)
		{
			writer.Write("<div class=\"{0}\" title=\"{1}\">", cssClass, name);
			foreach (ToolbarTool tool in tools)
				if (tool is ToolbarDropDown)
					RenderList(writer, tool.Name, ((ToolbarDropDown)tool).Items.ConvertAll(i => i.Text), ((ToolbarDropDown)tool).Items.ConvertAll(i => i.Value));
				else
					writer.Write("<button type=\"button\">{0}</button>", tool.Name);
			writer.Write("</div>");
		}

		private static void RenderList<T, V>(HtmlTextWriter writer, string title, IList<T> texts, IList<V> values)
		{
			if (texts.Count == 0)
				return;
			writer.Write("<select title=\"{0}\">", title);
			for (int i = 0; i < texts.Count; i++)
				writer.Write("<option value=\"{0}\">{1}</option>", HttpUtility.HtmlAttributeEncode(Convert.ToString(values[i])), HttpUtility.HtmlEncode(texts[i]));
			writer.Write("</select>");
		}

		private static void RenderLinks(HtmlTextWriter writer, Link link)
		{
			foreach (Link child in link.ChildLinks)
			{
				writer.Write("<li><a href=\"{0}\">{1}</a><ul>", child.Url, child.Name);
				RenderLinks(writer, child);
				writer.Write("</ul></li>");
			}
		}
	}
}

using System.Net;
using System.Text.RegularExpressions;

/// <summary>
/// Talks to one page of the running C# site as a browser does: opens it, then posts its form back.
/// </summary>
public class Site
{
	public static readonly string Root = (Environment.GetEnvironmentVariable("EDITOR_SITE") ?? "http://127.0.0.1:8080") + "/EditorExamplesCS/Editor/Examples/";
	public readonly HttpClient Client = new HttpClient();
	public string Url, Html;

	public Site(string page)
	{
		Url = Root + page;
		Send(new HttpRequestMessage(HttpMethod.Get, Url));
	}

	private string Send(HttpRequestMessage request)
	{
		HttpResponseMessage response = Client.Send(request);
		Html = response.Content.ReadAsStringAsync().Result;
		Assert.True(response.IsSuccessStatusCode, Html);
		Url = response.RequestMessage.RequestUri.ToString();
		return Html;
	}

	/// <summary>
	/// Posts every field of the form as a browser would (checked boxes and selected options only), with
	/// the given name/value pairs in place of its own; a null value leaves that field out.
	/// </summary>
	public string Post(params string[] fields)
	{
		return Upload(null, null, null, fields);
	}

	/// <summary>
	/// Changes a field that posts back on change, as a user's click or choice does.
	/// </summary>
	public string Change(string name, string value)
	{
		return Post("__EVENTTARGET", name, name, value);
	}

	/// <summary>
	/// Types this content into the editor and presses its Submit button.
	/// </summary>
	public string Submit(string editor, string content)
	{
		return Post(editor, content, editor + "_Submit", "Submit");
	}

	public string Upload(string field, string fileName, byte[] file, params string[] fields)
	{
		Dictionary<string, string> form = new Dictionary<string, string>();
		foreach (Match m in Regex.Matches(Html, @"<input\b[^>]*>|<textarea\b[^>]*>[^<]*|<select\b.*?</select>", RegexOptions.Singleline))
		{
			string tag = m.Value, name = Attribute(tag, "name"), type = Attribute(tag, "type");
			if (name == null || type == "submit" || type == "file" || (type == "checkbox" || type == "radio") && !tag.Contains(" checked="))
				continue;
			if (tag.StartsWith("<textarea"))
				form[name] = WebUtility.HtmlDecode(tag.Substring(tag.IndexOf('>') + 1));
			else if (tag.StartsWith("<select"))
				form[name] = Attribute((Regex.Match(tag, "<option[^>]* selected=[^>]*>").Success ? Regex.Match(tag, "<option[^>]* selected=[^>]*>") : Regex.Match(tag, "<option[^>]*>")).Value, "value");
			else
				form[name] = Attribute(tag, "value") ?? (type == "checkbox" || type == "radio" ? "on" : "");
		}
		for (int i = 0; i < fields.Length; i += 2)
			form[fields[i]] = fields[i + 1];
		MultipartFormDataContent content = new MultipartFormDataContent();
		foreach (KeyValuePair<string, string> pair in form)
			if (pair.Value != null)
				content.Add(new StringContent(pair.Value), pair.Key);
		if (file != null)
			content.Add(new ByteArrayContent(file), field, fileName);
		return Send(new HttpRequestMessage(HttpMethod.Post, Url) { Content = content });
	}

	private static string Attribute(string tag, string name)
	{
		Match m = Regex.Match(tag, "\\s" + name + "=\"([^\"]*)\"");
		return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
	}

	/// <summary>
	/// The __doPostBack target of the link with this text, in the table row that holds rowText.
	/// </summary>
	public string Target(string rowText, string linkText)
	{
		string row = Regex.Match(Html, "<tr>(?:(?!</tr>).)*" + Regex.Escape(rowText) + ".*?</tr>", RegexOptions.Singleline).Value;
		return Regex.Match(row, @"__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">" + linkText + "<").Groups[1].Value;
	}

	/// <summary>
	/// The textarea content of the editor with this name.
	/// </summary>
	public string Editor(string name)
	{
		return WebUtility.HtmlDecode(Regex.Match(Html, "<textarea[^>]* name=\"" + name + "\"[^>]*>([^<]*)").Groups[1].Value);
	}

	/// <summary>
	/// The texts of the options of the select with this title, in order.
	/// </summary>
	public string Options(string title)
	{
		string select = Regex.Match(Html, "<select title=\"" + title + "\">.*?</select>").Value;
		return string.Join(",", Regex.Matches(select, "<option value=\"[^\"]*\">([^<]*)</option>").Select(m => WebUtility.HtmlDecode(m.Groups[1].Value)));
	}
}

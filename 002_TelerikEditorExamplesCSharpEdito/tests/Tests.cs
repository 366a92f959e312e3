/*
 * Checks the running example site page by page through Site, which fetches a page, posts its form
 * back and keeps the returned HTML for the assertions. Two tests reach a page's database directly
 * with the sqlite3 command-line tool: one inserts a row that the page should list, and one holds a
 * write lock while the page saves. Rows that a test creates carry a Unique() tag so that separate
 * runs and leftover rows don't mix.
 */
using System.Diagnostics;
using System.Text.RegularExpressions;

public class Tests
{
	private static string Unique()
	{
		return Guid.NewGuid().ToString("N").Substring(0, 12);
	}

	[Theory]
	[InlineData("FileManagers/Default.aspx", "RadEditor1")]
	[InlineData("ImageMap/Default.aspx", "RadEditor1")]
	[InlineData("Office2007RibbonBar/Default.aspx", "editor1")]
	[InlineData("Overview/Default.aspx", "RadEditor1")]
	[InlineData("RTLSupport/Default.aspx", "RadEditor1")]
	[InlineData("RemovingTheContentAreaBorder/Default.aspx", "RadEditor1")]
	[InlineData("SaveInFile/Default.aspx", "RadEditor1")]
	public void PageShowsItsEditorAndTakesBackItsContent(string page, string editor)
	{
		Site site = new Site(page);
		Assert.Contains("/EditorExamplesCS/RadControls/Editor/Skins/Default/Editor.css", site.Html);
		Assert.Contains("<button type=\"button\">Bold</button>", site.Html);
		// The page must start with some content, so the submit below can be seen to replace it.
		Assert.NotEqual("", site.Editor(editor));
		site.Submit(editor, "typed " + page);
		Assert.Equal("typed " + page, site.Editor(editor));
	}

	[Fact]
	public void DefaultToolsPickTheToolsFile()
	{
		Site site = new Site("Default/Default.aspx");
		// Change posts __EVENTTARGET with the list's name, as an automatic postback would.
		site.Change("RadioButtonListToolsFile", "FullSet");
		Assert.Contains(">StrikeThrough<", site.Html);
		site.Change("RadioButtonListToolsFile", "BasicTools");
		Assert.Contains("title=\"BasicTools\"", site.Html);
		Assert.DoesNotContain(">StrikeThrough<", site.Html);
		site.Change("RadioButtonListToolsFile", "Default");
		Assert.Contains("title=\"MainToolbar\"", site.Html);
	}

	[Fact]
	public void EditModesShowTheContentEditableReadOnlyOrAlone()
	{
		Site site = new Site("EditModes/Default.aspx");
		site.Change("RadioButtonListEditMode", "NonEditable");
		// NonEditable still renders the textarea, marked readonly and holding the HTML-encoded
		// content, but drops the Submit button.
		Assert.Contains("readonly=\"readonly\">&lt;b&gt;Who may edit", site.Html);
		Assert.DoesNotContain("RadEditor1_Submit", site.Html);
		site.Change("RadioButtonListEditMode", "NoPermission");
		// NoPermission renders the content as plain HTML with no textarea at all.
		Assert.Contains("<b>Who may edit this content?</b>", site.Html);
		Assert.DoesNotContain("<textarea", site.Html);
		site.Change("RadioButtonListEditMode", "Editable");
		Assert.Contains("RadEditor1_Submit", site.Html);
	}

	[Fact]
	public void EditTemplateEditsUpdatesCancelsAndDeletesARow()
	{
		// The database path is relative to the test's output folder. The tag holds only letters,
		// digits and spaces, so it can go into the SQL string literal as it is.
		string text = "template news " + Unique(), db = Path.Combine(AppContext.BaseDirectory, "../../../../app/Editor/Examples/EditTemplate/News.mdb");
		// Waiting for sqlite3 to exit makes sure the row is written before the page is read.
		System.Diagnostics.Process.Start("sqlite3", new[] { db, "INSERT INTO News (NewsDate, NewsText) VALUES (datetime('now'), '" + text + "')" }).WaitForExit();
		Site site = new Site("EditTemplate/Default.aspx");
		site.Post("__EVENTTARGET", site.Target(text, "Edit"));
		Assert.Matches("<textarea[^>]*>" + text + "<", site.Html);
		site.Post("__EVENTTARGET", site.Target(text, "Cancel"));
		Assert.DoesNotContain("<textarea", site.Html);
		Assert.Contains(text, site.Html);
		site.Post("__EVENTTARGET", site.Target(text, "Edit"));
		// The name of the editor in the row being edited is taken from the first textarea on the
		// page.
		string editor = Regex.Match(site.Html, "<textarea[^>]* name=\"([^\"]*)\"").Groups[1].Value;
		site.Post(editor, text + " updated", "__EVENTTARGET", site.Target(text, "Update"));
		Assert.DoesNotContain("<textarea", site.Html);
		// A fresh Site makes a new GET, which shows that the update was stored and not just echoed
		// back by the postback.
		Assert.Contains(text + " updated", new Site("EditTemplate/Default.aspx").Html);
		site.Post("__EVENTTARGET", site.Target(text, "Delete"));
		Assert.DoesNotContain(text, site.Html);
	}

	[Fact]
	public void FontsAndFontSizesAreTheOnesTheCodeAdds()
	{
		Site site = new Site("FontsAndFontSizes/Default.aspx");
		// The lists are checked on the first GET and again after a submit postback, where they
		// must still be the same: neither lost nor added twice.
		for (int submits = 0; submits < 2; submits++)
		{
			if (submits == 1)
				site.Submit("RadEditor1", "typed text");
			Assert.Equal("Arial,Courier,Verdana", site.Options("FontNames"));
			Assert.Equal("1,4,7", site.Options("FontSizes"));
		}
	}

	[Fact]
	public void LocalizationSetsTheLanguage()
	{
		Site site = new Site("Localization/Default.aspx");
		site.Change("RadioButtonListLanguage", "fr-FR");
		Assert.Contains("lang=\"fr-FR\"", site.Html);
		Assert.Contains(">fr-FR</span>", site.Html);
	}

	[Fact]
	public void SaveInDatabaseAddsUpdatesAndDeletesNews()
	{
		string text = "news " + Unique();
		Site site = new Site("SaveInDatabase/Default.aspx");
		site.Submit("NewsEditor", text);
		site.Post("__EVENTTARGET", site.Target(text, "Edit"));
		Assert.Equal(text, site.Editor("NewsEditor"));
		site.Submit("NewsEditor", text + " changed");
		// There must be exactly one match: text also appears inside text + " changed", so a second
		// row left behind would make two.
		Assert.Single(Regex.Matches(site.Html, text));
		Assert.Contains(text + " changed", site.Html);
		site.Post("__EVENTTARGET", site.Target(text, "Delete"));
		Assert.DoesNotContain(text, site.Html);
		// While another program holds the database's write lock, a submit answers with an error and saves nothing.
		using (Process sqlite = Process.Start(new ProcessStartInfo("sqlite3", Path.Combine(AppContext.BaseDirectory, "../../../../app/Editor/Examples/SaveInDatabase/News.mdb")) { RedirectStandardInput = true, RedirectStandardOutput = true }))
		{
			// BEGIN IMMEDIATE takes SQLite's write lock at once rather than at the first write.
			sqlite.StandardInput.WriteLine("BEGIN IMMEDIATE;");
			sqlite.StandardInput.WriteLine("SELECT 'locked';");
			// Reading the echoed line waits until sqlite3 has run the BEGIN, so the submit below
			// is sure to meet the lock.
			sqlite.StandardOutput.ReadLine();
			// Site asserts a success status on every response, so an error page surfaces as a
			// TrueException.
			Assert.Throws<Xunit.Sdk.TrueException>(() => site.Submit("NewsEditor", text));
			// Closing stdin ends sqlite3, which leaves the transaction uncommitted and releases
			// the lock.
			sqlite.StandardInput.Close();
		}
		Assert.DoesNotContain(text, new Site("SaveInDatabase/Default.aspx").Html);
	}

	[Fact]
	public void ServersideApiShowsEverySetting()
	{
		Site site = new Site("ServersideAPI/Default.aspx");
		// A separate GET reads the charset header, because Site does not keep it.
		Assert.Equal("utf-8", site.Client.GetAsync(site.Url).Result.Content.Headers.ContentType.CharSet);
		for (int submits = 0; submits < 2; submits++)
		{
			if (submits == 1)
				site.Submit("RadEditor1", "typed text");
			Assert.Equal("yellow,pink,aqua", site.Options("Colors"));
			Assert.Equal("Links class ,Images class ", site.Options("CssClasses"));
			Assert.Equal("French,English", site.Options("Languages"));
			// Modules show their name as the option text and their docking zone as the value.
			Assert.Contains("<option value=\"Bottom\">RadEditorStatistics</option><option value=\"Module\">RadEditorNodeInspector</option>", site.Html);
			Assert.Contains("title=\"LI\"><button type=\"button\">Cut</button><button type=\"button\">Copy</button><button type=\"button\">Paste</button>", site.Html);
			Assert.Equal("Arial,Arial Narrow,Arial Black", site.Options("FontNames"));
			Assert.Equal("2,3", site.Options("FontSizes"));
			Assert.Equal("Clear Formatting,Heading 1,Heading 2,Heading 3", site.Options("Paragraphs"));
			Assert.Equal("€£¥©®™±≠≤≥÷×∞αβγδεζηθικλμνξοπρςστυφχψω", site.Options("Symbols"));
			Assert.Contains(">Link 3</a><ul><li><a href=\"http://www.vendor.example/demos/aspnet/editor/\">RadEditor</a>", site.Html);
			Assert.Equal("RadEditor", site.Options("Snippets"));
			Assert.Equal(string.Join(",", Enumerable.Range(1, 10).Select(i => "Item " + i)), site.Options("MyDropDown1"));
			Assert.Contains("</select><button type=\"button\">Bold</button>", site.Html);
		}
	}
}

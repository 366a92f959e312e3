Imports System.Text.RegularExpressions

''' <summary>
''' Each test opens one example page through Site, posts to it as a browser would, and checks the
''' HTML of the last response.
''' </summary>
Public Class Tests
	''' <summary>
	''' Gives text that no other run contains, so a test can find its own rows in a shared database.
	''' </summary>
	Private Shared Function Unique() As String
		Return Guid.NewGuid().ToString("N").Substring(0, 12)
	End Function

	<Fact>
	Public Sub ContextMenusShowsItsEditorAndTakesBackItsContent()
		Dim site As New Site("ContextMenus/Default.aspx")
		Assert.Contains("/EditorExamplesVB/RadControls/Editor/Skins/Default/Editor.css", site.Html)
		Assert.Contains("<button type=""button"">Bold</button>", site.Html)
		Assert.Equal("Edit this content and press Submit.", site.Editor("RadEditor1"))
		' Submit posts the textarea together with the editor's Submit button, and the response's
		' textarea shows what the server kept.
		site.Submit("RadEditor1", "typed text")
		Assert.Equal("typed text", site.Editor("RadEditor1"))
	End Sub

	<Fact>
	Public Sub ContentFiltersInForceFilterPostedContent()
		Dim site As New Site("ContentFilters/Default.aspx")
		site.Submit("RadEditor1", "<P><FONT face=""Arial"" color=""red"" size=""4"">x</FONT><BR><IMG src=""i.gif""><SCRIPT>s()</SCRIPT></P>")
		' Under the default filters, tags are lowercased, FONT becomes a styled span (size 4
		' becomes large), BR and IMG self-close, and the SCRIPT element is removed.
		Assert.Equal("<p><span style=""font-family: Arial; color: red; font-size: large;"">x</span><br /><img src=""i.gif"" /></p>", site.Editor("RadEditor1"))
	End Sub

	<Fact>
	Public Sub ContentFiltersApplyPassesTheSettingsOn()
		Dim site As New Site("ContentFilters/Default.aspx")
		Assert.Contains("value=""http://127.0.0.1""", site.Html)
		' Apply turns on both strip options with new prefixes, so the next submit cuts those
		' prefixes off, leaving /p.htm and /i.gif.
		site.Post("cbStripAbsoluteAnchorPaths", "on", "txtAnchorPathToStrip", "http://a.example", "cbStripAbsoluteImagesPaths", "on", "txtImagesPathToStrip", "http://i.example", "btnApply", "Apply")
		site.Submit("RadEditor1", "<a href=""http://a.example/p.htm""><img src=""http://i.example/i.gif"" /></a>")
		Assert.Equal("<a href=""/p.htm""><img src=""/i.gif"" /></a>", site.Editor("RadEditor1"))
		' A Nothing value leaves the checkbox out of the post, the way an unchecked box submits.
		' With every filter off and scripts allowed, the typed markup must come back byte for
		' byte.
		site.Post("cbStripAbsoluteAnchorPaths", Nothing, "cbStripAbsoluteImagesPaths", Nothing, "cbConvertTagToLower", Nothing, "cbConvertFontToSpan", Nothing,
			"cbConvertToXhtml", Nothing, "cbAllowScripts", "on", "btnApply", "Apply")
		Dim typed As String = "<A href=""http://a.example/p.htm""><FONT size=""2"">x</FONT><BR></A><script>s()</script>"
		site.Submit("RadEditor1", typed)
		Assert.Equal(typed, site.Editor("RadEditor1"))
	End Sub

	<Fact>
	Public Sub FontsAndFontSizesAreTheOnesTheCodeAdds()
		Dim site As New Site("FontsAndFontSizes/Default.aspx")
		' Runs once after the first GET and once after a postback, to show the lists added in code
		' are still there on postback.
		For submits As Integer = 0 To 1
			If submits = 1 Then site.Submit("RadEditor1", "typed text")
			Assert.Equal("Arial,Courier,Verdana", site.Options("FontNames"))
			Assert.Equal("1,4,7", site.Options("FontSizes"))
		Next
	End Sub

	<Fact>
	Public Sub LocalizationSetsTheLanguage()
		Dim site As New Site("Localization/Default.aspx")
		site.Change("RadioButtonListLanguage", "de-DE")
		Assert.Contains("lang=""de-DE""", site.Html)
		Assert.Contains(">de-DE</span>", site.Html)
	End Sub

	<Fact>
	Public Sub SaveInDatabaseAddsUpdatesAndDeletesNews()
		Dim text As String = "news " & Unique()
		Dim site As New Site("SaveInDatabase/Default.aspx")
		site.Submit("NewsEditor", text)
		' Target gives the postback id of the Edit link in the row that holds this text, and
		' posting it loads that row into the editor.
		site.Post("__EVENTTARGET", site.Target(text, "Edit"))
		Assert.Equal(text, site.Editor("NewsEditor"))
		site.Submit("NewsEditor", text & " changed")
		' The one match is the one inside the changed text, which shows the edit replaced the row
		' instead of adding a second one.
		Assert.Single(Regex.Matches(site.Html, text))
		Assert.Contains(text & " changed", site.Html)
		site.Post("__EVENTTARGET", site.Target(text, "Delete"))
		Assert.DoesNotContain(text, site.Html)
		' While another program holds the database's write lock, a submit answers with an error and saves nothing.
		Using sqlite As Process = Process.Start(New ProcessStartInfo("sqlite3", IO.Path.Combine(AppContext.BaseDirectory, "../../../../app/Editor/Examples/SaveInDatabase/News.mdb")) With {.RedirectStandardInput = True, .RedirectStandardOutput = True})
			' BEGIN IMMEDIATE takes the write lock at once. Reading the answer to the SELECT waits
			' until sqlite3 has run both lines, so the lock is held before the submit.
			sqlite.StandardInput.WriteLine("BEGIN IMMEDIATE;")
			sqlite.StandardInput.WriteLine("SELECT 'locked';")
			sqlite.StandardOutput.ReadLine()
			' Send asserts a success status, so an error response shows up here as a
			' TrueException.
			Assert.Throws(Of Xunit.Sdk.TrueException)(Function() site.Submit("NewsEditor", text))
			' Closing standard input ends sqlite3, which drops the open transaction and its lock.
			sqlite.StandardInput.Close()
		End Using
		' A fresh page load shows that the failed submit stored nothing.
		Assert.DoesNotContain(text, New Site("SaveInDatabase/Default.aspx").Html)
	End Sub

	<Fact>
	Public Sub ServersideApiShowsEverySetting()
		Dim site As New Site("ServersideAPI/Default.aspx")
		' A separate GET reads the charset from the Content-Type header, which Site does not keep.
		Assert.Equal("utf-8", site.Client.GetAsync(site.Url).Result.Content.Headers.ContentType.CharSet)
		For submits As Integer = 0 To 1
			If submits = 1 Then site.Submit("RadEditor1", "typed text")
			Assert.Equal("yellow,pink,aqua", site.Options("Colors"))
			Assert.Equal("Links class ,Images class ", site.Options("CssClasses"))
			Assert.Equal("French,English", site.Options("Languages"))
			Assert.Contains("<option value=""Bottom"">RadEditorStatistics</option><option value=""Module"">RadEditorNodeInspector</option>", site.Html)
			Assert.Contains("title=""LI""><button type=""button"">Cut</button><button type=""button"">Copy</button><button type=""button"">Paste</button>", site.Html)
			Assert.Equal("Arial,Arial Narrow,Arial Black", site.Options("FontNames"))
			Assert.Equal("2,3", site.Options("FontSizes"))
			Assert.Equal("Clear Formatting,Heading 1,Heading 2,Heading 3", site.Options("Paragraphs"))
			Assert.Equal("€£¥©®™±≠≤≥÷×∞αβγδεζηθικλμνξοπρςστυφχψω", site.Options("Symbols"))
			Assert.Contains(">Link 3</a><ul><li><a href=""http://www.vendor.example/demos/aspnet/editor/"">RadEditor</a>", site.Html)
			Assert.Equal("RadEditor", site.Options("Snippets"))
			' The expected list is "Item 1" through "Item 10", in order.
			Assert.Equal(String.Join(",", Enumerable.Range(1, 10).Select(Function(i) "Item " & i)), site.Options("MyDropDown1"))
			Assert.Contains("</select><button type=""button"">Bold</button>", site.Html)
		Next
	End Sub

	<Fact>
	Public Sub SkinningChangesTheSkin()
		Dim site As New Site("Skinning/Default.aspx")
		Assert.Contains("value=""Default"" checked=""checked""", site.Html)
		Assert.Contains("<img src='thumbnails/Sunset.gif'", site.Html)
		site.Change("RadioButtonList1", "Sunset")
		Assert.Contains("value=""Sunset"" checked=""checked""", site.Html)
		Assert.Contains("href=""/EditorExamplesVB/RadControls/Editor/Skins/Sunset/Editor.css""", site.Html)
		Assert.True(site.Client.GetAsync(Site.Root & "Skinning/thumbnails/Sunset.gif").Result.IsSuccessStatusCode)
	End Sub

	<Fact>
	Public Sub SpellcheckerTypesPickOneOfFourToolsFiles()
		Dim site As New Site("SpellcheckerTypes/Default.aspx")
		' The lambda reads site.Html each time it is called, so it always lists the button labels
		' of the latest response, in page order.
		Dim tools As Func(Of String) = Function() String.Join(",", Regex.Matches(site.Html, "<button type=""button"">(\w+)</button>").Select(Function(m) m.Groups(1).Value))
		Assert.Equal("Bold,Italic,Underline,SpellCheck", tools())
		' The two checkboxes give four tool sets: Ajax swaps SpellCheck for AjaxSpellCheck, and
		' Language appends SpellCheckLanguage. The steps go through all four combinations.
		site.Change("AjaxCheckBox", "on")
		Assert.Equal("Bold,Italic,Underline,AjaxSpellCheck", tools())
		site.Change("LanguageCheckBox", "on")
		Assert.Equal("Bold,Italic,Underline,AjaxSpellCheck,SpellCheckLanguage", tools())
		' Nothing leaves AjaxCheckBox out of the post, which unchecks it while LanguageCheckBox
		' stays checked.
		site.Change("AjaxCheckBox", Nothing)
		Assert.Equal("Bold,Italic,Underline,SpellCheck,SpellCheckLanguage", tools())
	End Sub

	<Fact>
	Public Sub ToolbarModeSetsAllThreeEditors()
		Dim site As New Site("ToolbarMode/Default.aspx")
		' Each of the three editors carries its own data-toolbarmode attribute, so the count shows
		' the mode reached every editor.
		Assert.Equal(3, Regex.Matches(site.Html, "data-toolbarmode=""ShowOnFocus""").Count)
		site.Change("ChooseToolbarMode", "Floating")
		Assert.Equal(3, Regex.Matches(site.Html, "data-toolbarmode=""Floating""").Count)
	End Sub

	<Fact>
	Public Sub ValidatorsShowTheMessageOfAnEmptyField()
		Dim fields As String() = {"FirstBox", "LastBox", "AddressBox", "ExperienceList", "RadEditor1"}
		Dim messages As String() = {"your first name", "your last name", "your address", "your experience", "your resume"}
		' empty = -1 is the case where every field is filled; values 0 to 4 blank one field each.
		For empty As Integer = -1 To fields.Length - 1
			Dim site As New Site("Validators/Default.aspx")
			' The last pair overrides an earlier one because Upload writes the pairs into a
			' dictionary in order. For -1 it only repeats Submit, and for index 3 ExperienceList
			' gets "choose" instead of an empty string.
			site.Post("FirstBox", "Ann", "LastBox", "Lee", "AddressBox", "1 Main St", "ExperienceList", "5", "RadEditor1", "<p>Editor</p>", "Submit", "Submit",
				If(empty < 0, "Submit", fields(empty)), If(empty < 0, "Submit", If(empty = 3, "choose", "")))
			For i As Integer = 0 To fields.Length - 1
				' Only the blanked field's message may appear; its wording is either "enter" or
				' "choose".
				Assert.Equal(i = empty, Regex.IsMatch(site.Html, "<span[^>]*>Please (enter|choose) " & messages(i) & "</span>"))
			Next
			' The summary heading appears only when some field was left empty.
			Assert.Equal(empty >= 0, site.Html.Contains("Please correct the following:"))
		Next
	End Sub
End Class

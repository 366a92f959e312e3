''' <summary>
''' Drives the images dialog end to end over HTTP, posting its form as a browser would through Site.
''' Each test uploads files named from a fresh GUID prefix, so that searching on that prefix shows
''' only the rows the test made. The tests check that uploaded files are listed with links served by
''' ImageHandler.ashx, that search narrows the list, that delete removes a row, that bad uploads are
''' refused, and that the list pages and sorts. Every step reads the HTML from the previous
''' response, so the order of calls matters.
''' </summary>
Public Class ImagesDialogTests
	' a 2x2 GIF
	Private Shared ReadOnly Gif As Byte() = Convert.FromBase64String("R0lGODlhAgACAIAAAP8AAAAA/ywAAAAAAgACAAACAoRRADs=")

	''' <summary>
	''' Twelve hex digits of a new GUID give names that runs sharing the same database won't repeat.
	''' </summary>
	Private Shared Function Unique() As String
		Return Guid.NewGuid().ToString("N").Substring(0, 12)
	End Function

	<Fact>
	Public Sub UploadedImagesAreListedWithThumbnailsSearchedAndDeleted()
		Dim name As String = Unique(), first As String = name & "-first.gif", second As String = name & "-second.gif"
		Dim site As New Site("CustomDialogs/ImagesDialog.aspx")
		site.Upload(first, Gif, "btnUpload", "Upload")
		site.Upload(second, Gif, "btnUpload", "Upload")
		site.Post("txtSearchCriteria", name, "btnSearch", "Search")
		' A search on the shared prefix lists both uploads, and each row links the full image
		' through ?image= and shows the thumbnail through ?thumbnail=.
		Assert.Contains("href=""ImageHandler.ashx?image=" & first & """", site.Html)
		Assert.Contains("src=""ImageHandler.ashx?thumbnail=" & second & """", site.Html)
		Dim thumbnail As Byte() = site.Client.GetByteArrayAsync(Site.Root & "CustomDialogs/ImageHandler.ashx?thumbnail=" & second).Result
		' The first four bytes are checked against the start of the GIF signature, "GIF8", so the
		' handler must return image bytes rather than an error page.
		Assert.Equal("GIF8", Text.Encoding.ASCII.GetString(thumbnail, 0, 4))
		site.Post("txtSearchCriteria", first, "btnSearch", "Search")
		Assert.Contains(first, site.Html)
		Assert.DoesNotContain(second, site.Html)
		' Target finds the Delete link in the row that holds this file's ?image= link; posting its
		' id as __EVENTTARGET acts as a click on that link.
		site.Post("__EVENTTARGET", site.Target("?image=" & first, "Delete"))
		Assert.DoesNotContain("?image=" & first, site.Html)
		site.Post("txtSearchCriteria", name, "btnSearch", "Search")
		Assert.Contains(second, site.Html)
	End Sub

	<Fact>
	Public Sub UploadRefusesNonImagesAndEmptyUploads()
		Dim site As New Site("CustomDialogs/ImagesDialog.aspx")
		site.Upload(Unique() & ".txt", Text.Encoding.ASCII.GetBytes("not an image"), "btnUpload", "Upload")
		Assert.Contains("File was not an image", site.Html)
		' With no file part in the post, the handler takes the empty-upload branch rather than the
		' type check.
		site.Post("btnUpload", "Upload")
		Assert.Contains("No file was uploaded", site.Html)
	End Sub

	<Fact>
	Public Sub ListPagesAndSortsEitherWay()
		Dim name As String = Unique()
		Dim site As New Site("CustomDialogs/ImagesDialog.aspx")
		For i As Integer = 0 To 5
			site.Upload(name & "-" & i & ".gif", Gif, "btnUpload", "Upload")
		Next
		site.Post("txtSearchCriteria", name, "btnSearch", "Search")
		' With six matching names, the test expects -4 on the first page and -5 on the second.
		Assert.Contains(name & "-4.gif", site.Html)
		Assert.DoesNotContain(name & "-5.gif", site.Html)
		site.Post("__EVENTTARGET", site.Target(">2</a>", "2"))
		Assert.Contains(name & "-5.gif", site.Html)
		Assert.DoesNotContain(name & "-4.gif", site.Html)
		' The first click on the File name header sorts ascending, so -0 comes before -1.
		site.Post("__EVENTTARGET", site.Target("File name", "File name"))
		Assert.Contains(name & "-0.gif", site.Html)
		Assert.True(site.Html.IndexOf(name & "-0.gif") < site.Html.IndexOf(name & "-1.gif"))
		' A second click reverses the order, which moves -5 ahead of -4 and pushes -0 off the
		' first page.
		site.Post("__EVENTTARGET", site.Target("File name", "File name"))
		Assert.DoesNotContain(name & "-0.gif", site.Html)
		Assert.True(site.Html.IndexOf(name & "-5.gif") < site.Html.IndexOf(name & "-4.gif"))
	End Sub
End Class

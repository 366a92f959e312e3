Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Web.UI.HtmlControls

Namespace CustomDialogs
	''' <summary>
	''' Lets a user upload images into the Images table and search them by file name, then sort,
	''' page and delete the rows shown in a grid. The current query result is cached in Session, so
	''' paging and sorting rebind without querying the database. The sort column and direction
	''' persist across postbacks in ViewState.
	''' </summary>
	Public Class ImagesDialog : Inherits System.Web.UI.Page
		Protected ltMessage As System.Web.UI.WebControls.Literal
		Protected htmlRowMessage As System.Web.UI.HtmlControls.HtmlTableRow
		Protected WithEvents btnSearch As System.Web.UI.WebControls.Button
		Protected txtSearchCriteria As System.Web.UI.WebControls.TextBox
		Protected htmlIFImage As System.Web.UI.HtmlControls.HtmlInputFile
		Protected WithEvents gridCurrentImages As System.Web.UI.WebControls.DataGrid
		Protected WithEvents btnUpload As System.Web.UI.WebControls.Button

		''' <summary>
		''' Sort column and direction for the current request. GetSortFields loads them from
		''' ViewState and SetSortFields writes them back. Both are Nothing until a sort is chosen.
		''' </summary>
		Dim sortedBy As String
		Dim sortedOrder As String


	#Region " Database Utility Functions "

		''' <summary>
		''' Overload without a filter. Nothing is turned into the empty criteria, which matches
		''' every row.
		''' </summary>
		Private Function GetCurrentImagesFromDB() As DataTable
			Return GetCurrentImagesFromDB(Nothing)

		End Function

		''' <summary>
		''' Returns only FileName and the two timestamps, not the image bytes. A row matches when
		''' FileName contains Criteria, and an empty Criteria makes the second OR branch true so
		''' every row is returned. On an OleDbException the message is written into the response and
		''' the table is returned as it stands instead of throwing.
		''' </summary>
		Private Function GetCurrentImagesFromDB(ByVal Criteria As String) As DataTable

			Dim connection As New OleDbConnection(DefaultVB.ConnectionString)
			connection.Open()

			Dim command As New OleDbCommand("SELECT FileName, TimeAdded, TimeLastModified FROM Images WHERE (FileName LIKE '%' + @Criteria + '%') OR (@Criteria = '')", connection)
			' Nothing is normalized to "" so that the "@Criteria = ''" branch selects all rows.
			If Criteria Is Nothing Then Criteria = ""
			command.Parameters.Add(New OleDbParameter("@Criteria", Criteria))
			Dim adapter As New OleDbDataAdapter(command)

			Dim dt As New DataTable()
			Try
				adapter.Fill(dt)
			Catch oleDbEx As OleDbException
				Response.Write("An error occured during the Database request. MS Jet Engine Server answered: " & oleDbEx.Message)
			Finally
				connection.Close()
			End Try

			Return dt

		End Function

		''' <summary>
		''' Returns True only if both the existence count and the write succeed. The same command is
		''' reused to UPDATE an existing row, which keeps its TimeAdded, or to INSERT a new one.
		''' Both the thumbnail and the full image are stored as GIF bytes.
		''' </summary>
		Private Function SaveImageToDb(ByVal image As Image, ByVal FileName As String) As Boolean

			Dim connection As New OleDbConnection(DefaultVB.ConnectionString)
			connection.Open()

			Dim ExistsCommand As New OleDbCommand("Select COUNT(FileName) FROM Images WHERE FileName = ?", connection)
			Dim FileNameParam As New OleDbParameter("@FileName", FileName)
			ExistsCommand.CommandType = Data.CommandType.Text
			ExistsCommand.Parameters.Add(FileNameParam)

			Dim result As Boolean = True

			Dim ExistResult As Object = Nothing
			Try
				ExistResult = ExistsCommand.ExecuteScalar()
			Catch
				result = False
			Finally
				connection.Close()
			End Try
			' ExistResult stays Nothing when the count query threw, so no write is attempted and
			' False is returned.
			If Not (ExistResult Is Nothing) Then
				Dim Thumbnail As Image = GetThumbnail(image)
				Dim ThumbnailParam As New OleDbParameter("@Thumbnail", GetByteArray(Thumbnail))
				Thumbnail.Dispose()
				Dim FullImageParam As New OleDbParameter("@FullImage", GetByteArray(image))
				' OleDb binds ? placeholders by position, so the parameters are re-added in
				' placeholder order: thumbnail, full image, file name. This order fits both the
				' UPDATE and the INSERT text.
				ExistsCommand.Parameters.Clear()
				ExistsCommand.Parameters.Add(ThumbnailParam)
				ExistsCommand.Parameters.Add(FullImageParam)
				ExistsCommand.Parameters.Add(FileNameParam)

				ExistsCommand.Parameters(0).OleDbType = OleDbType.Binary
				ExistsCommand.Parameters(1).OleDbType = OleDbType.Binary

				' A count of 1, for example, means the name already exists, so its images are
				' replaced and TimeLastModified is refreshed.
				If CType(ExistResult, Integer) > 0 Then
					ExistsCommand.CommandText = "UPDATE Images SET Thumbnail = ?, FullImage = ?, TimeLastModified = NOW() WHERE FileName = ?"
				Else
					ExistsCommand.CommandText = "INSERT INTO Images (Thumbnail, FullImage, FileName, TimeAdded, TimeLastModified) VALUES ( ?, ?, ?, NOW(), NOW())"
				End If
				' The connection was closed after the count query, so it is reopened for the
				' write.
				connection.Open()
				Try
					ExistsCommand.ExecuteNonQuery()
				Catch
					result = False
				Finally
					connection.Close()
				End Try

			Else
				result = False
			End If
			Return result

		End Function

		''' <summary>
		''' Removes every row with exactly this file name. It returns False only when the command
		''' throws, so zero matching rows still count as success.
		''' </summary>
		Private Function DeleteImage(ByVal FileName As String) As Boolean

			Dim Connection As New OleDbConnection(DefaultVB.ConnectionString)
			Connection.Open()
			Dim command As New OleDbCommand("DELETE FROM Images WHERE FileName = ?", Connection)
			command.Parameters.Add("@FileName", FileName)
			Dim result As Boolean = True

			Try
				command.ExecuteNonQuery()
			Catch
				result = False
			Finally
				Connection.Close()
			End Try

			Return result
		End Function

	#End Region

	#Region " Web Form Designer Generated Code "

		Protected Overrides Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		''' <summary>
		''' Required method for Designer support - do not modify
		''' the contents of this method with the code editor.
		''' </summary>
		Private Sub InitializeComponent()

		End Sub

	#End Region

		'This sub shows or hides the message blurb above the table depending on value
		Private Sub SetMessage(ByVal Message As String)
			' Empty or Nothing hides the message row. Any other text shows it.
			If Message = "" OrElse Message Is Nothing Then
				htmlRowMessage.Visible = False
				ltMessage.Text = Message
			Else
				htmlRowMessage.Visible = True
				ltMessage.Text = Message
			End If
		End Sub

	#Region " Bitmap Utility Functions "

		''' <summary>
		''' Scales to the fixed width and height from DefaultVB without keeping the aspect ratio.
		''' GetThumbnailImage requires an abort callback, and this one never cancels.
		''' </summary>
		Private Function GetThumbnail(ByVal image As Image) As Image

			Dim thumbWidth As Integer = DefaultVB.ThumbsWidth
			Dim thumbHeight As Integer = DefaultVB.ThumbsHeight
			Dim Callback As New Image.GetThumbnailImageAbort(AddressOf MyThumbnailCallBack)
			Return image.GetThumbnailImage(thumbWidth, thumbHeight, Callback, IntPtr.Zero)

		End Function

		Private Function MyThumbnailCallBack() As Boolean
			Return False
		End Function

	#End Region


	#Region " Data Grid Functions "

		''' <summary>
		''' Binds from the Session-cached table rather than a fresh query. Sorting is applied
		''' through a DataView, so the cached rows keep their order. For example, sortedBy
		''' "FileName" with order "DESC" gives the Sort string "FileName DESC".
		''' </summary>
		Private Sub BindImagesGrid()
			Dim dataView As New DataView(GetCurrentResult())

			'Sorting Implementation
			GetSortFields()
			If Not (sortedBy Is Nothing) AndAlso sortedBy <> "" Then
				dataView.Sort = sortedBy & " " & sortedOrder
			End If

			gridCurrentImages.DataSource = dataView
			gridCurrentImages.DataBind()
		End Sub

		''' <summary>
		''' Encodes as GIF whatever the uploaded format was.
		''' </summary>
		Private Function GetByteArray(ByVal image As Image) As Byte()

			Dim MemoryStream As New MemoryStream()
			image.Save(MemoryStream, ImageFormat.Gif)
			Return MemoryStream.ToArray()
		End Function

	#End Region

	#Region " Session Functions "

		''' <summary>
		''' Falls back to an unfiltered database query when Session holds nothing. That fallback
		''' result is not stored back into Session.
		''' </summary>
		Private Function GetCurrentResult() As DataTable
			If Session("CurrentResult") Is Nothing Then
				Return GetCurrentImagesFromDB()
			Else
				Return CType(Session("CurrentResult"), DataTable)
			End If
		End Function

		Private Sub StoreCurrentResult(ByVal result As DataTable)
			Session("CurrentResult") = result
		End Sub

	#End Region

	#Region " Sorting Functions "

		''' <summary>
		''' A column stored without an order defaults to ASC. With no column stored, both fields are
		''' cleared so BindImagesGrid applies no sort.
		''' </summary>
		Private Sub GetSortFields()
			If (Not (ViewState("SortedBy") Is Nothing)) Then
				sortedBy = ViewState("SortedBy").ToString()
				If (Not (ViewState("SortedOrder") Is Nothing)) Then
					sortedOrder = ViewState("SortedOrder").ToString()
				Else
					sortedOrder = "ASC"
				End If
			Else
				sortedBy = Nothing
				sortedOrder = Nothing
			End If
		End Sub

		Private Sub SetSortFields(ByVal newSortedBy As String, ByVal newSortedOrder As String)
			sortedBy = newSortedBy
			sortedOrder = newSortedOrder
			ViewState("SortedBy") = newSortedBy
			ViewState("SortedOrder") = newSortedOrder
		End Sub

		''' <summary>
		''' Clicking the current sort column toggles its direction: DESC becomes ASC, and anything
		''' else becomes DESC. A different column starts at ASC and returns True so the caller goes
		''' back to the first page. Column names are compared without regard to case.
		''' </summary>
		Private Function SwitchSortFields(ByVal newSortBy As String) As Boolean
			Dim pageIndexReset As Boolean = False
			GetSortFields()
			If (Not (sortedBy) Is Nothing) AndAlso sortedBy.ToLower() = newSortBy.ToLower() Then
				'We sort by the same field
				If sortedOrder = "DESC" Then
					sortedOrder = "ASC"
				Else
					sortedOrder = "DESC"
				End If
				SetSortFields(sortedBy, sortedOrder)
			Else
				pageIndexReset = True
				SetSortFields(newSortBy, "ASC")
			End If
			Return pageIndexReset
		End Function

	#End Region

	#Region " Page Events "

		''' <summary>
		''' The first load fills the Session cache with all images and binds the grid. Postbacks
		''' rely on the event handlers to rebind.
		''' </summary>
		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			'Put user code to initialize the page here
			If Not Page.IsPostBack Then
				htmlRowMessage.Visible = False
				StoreCurrentResult(GetCurrentImagesFromDB())
				BindImagesGrid()
			End If
		End Sub

		''' <summary>
		''' Rejects missing or empty uploads and decodes the stream as an image. It then saves the
		''' image under its bare file name and refreshes the cache with all images, which drops any
		''' active search filter.
		''' </summary>
		Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpload.Click

			If htmlIFImage.PostedFile Is Nothing Then
				SetMessage("No file was uploaded")
				Return
			End If
			If (htmlIFImage.PostedFile.FileName = "") OrElse (htmlIFImage.PostedFile.InputStream.Length = 0) Then
				SetMessage("No file was uploaded")
				Return
			End If
			Dim IsError As Boolean = False

			Dim NewImage As Image

			Try
				' FromStream throws on data that is not an image, and that is reported as a
				' message rather than an error page.
				NewImage = Image.FromStream(htmlIFImage.PostedFile.InputStream)
			Catch
				IsError = True
				SetMessage("File was not an image")
				Return
			End Try

			' GetFileName strips any client directory, so "C:\pics\cat.png" becomes "cat.png".
			' That name is the key that decides between update and insert.
			IsError = Not SaveImageToDb(NewImage, Path.GetFileName(htmlIFImage.PostedFile.FileName))
			NewImage.Dispose()

			If IsError Then
				SetMessage("A database error occured")
			Else
				SetMessage("")
				StoreCurrentResult(GetCurrentImagesFromDB)
				BindImagesGrid()
			End If

		End Sub

		''' <summary>
		''' Only Item and AlternatingItem rows carry data, so header, footer and pager rows are
		''' skipped. The template attributes hold a {0} placeholder that String.Format fills with
		''' the row's FileName.
		''' </summary>
		Private Sub gridCurrentImages_OnItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles gridCurrentImages.ItemDataBound

			If (e.Item.ItemType = System.Web.UI.WebControls.ListItemType.Item) OrElse (e.Item.ItemType = System.Web.UI.WebControls.ListItemType.AlternatingItem) Then

				' Dynamic Thumbnail and html markup alteration
				Dim dataRowView As DataRowView = CType(e.Item.DataItem, DataRowView)
				Dim thumbnail As HtmlImage = CType(e.Item.FindControl("htmlImgThumbnail"), HtmlImage)

				If (Not (thumbnail) Is Nothing) Then
					thumbnail.Alt = String.Format(thumbnail.Alt, dataRowView("FileName"))
					thumbnail.Src = String.Format(thumbnail.Src, dataRowView("FileName"))
				End If

				' Image select images' html markup alteration
				Dim anchorLink As HtmlAnchor = CType(e.Item.FindControl("htmlAnchorImageSelector"), HtmlAnchor)
				If (Not (anchorLink) Is Nothing) Then
					anchorLink.HRef = String.Format(anchorLink.HRef, dataRowView("FileName"))
				End If

				Dim deleteBtn As System.Web.UI.WebControls.LinkButton = CType(e.Item.FindControl("lbDelete"), System.Web.UI.WebControls.LinkButton)
				If (Not (deleteBtn) Is Nothing) Then
					' Carries the file name to the Delete case of the ItemCommand handler.
					deleteBtn.CommandArgument = dataRowView("FileName").ToString()
				End If

			End If
		End Sub

		Private Sub gridCurrentImages_OnItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles gridCurrentImages.ItemCommand
			Select Case e.CommandName
				Case "Delete"
					' The message is cleared on success. Either way, the list is re-queried
					' without a filter.
					SetMessage(If(DeleteImage(e.CommandArgument.ToString()), "", "A database error occured"))
					StoreCurrentResult(GetCurrentImagesFromDB)
					BindImagesGrid()
			End Select
		End Sub

		Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
			' The search result replaces the cache, so later paging and sorting work on the
			' filtered rows.
			StoreCurrentResult(GetCurrentImagesFromDB(txtSearchCriteria.Text))
			BindImagesGrid()
		End Sub

		Private Sub gridCurrentImages_OnPageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles gridCurrentImages.PageIndexChanged
			' Rebinding reads the cached table, so changing the page does not query the database.
			gridCurrentImages.CurrentPageIndex = e.NewPageIndex
			BindImagesGrid()
		End Sub

		Private Sub gridCurrentImages_OnSortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles gridCurrentImages.SortCommand
			GetSortFields()

			' Sorting by a new column resets to page 0, so the first page of the new order is
			' shown.
			If (SwitchSortFields(e.SortExpression)) Then
				gridCurrentImages.CurrentPageIndex = 0
			End If

			SetSortFields(sortedBy, sortedOrder)
			BindImagesGrid()
		End Sub

	#End Region

	End Class
End Namespace

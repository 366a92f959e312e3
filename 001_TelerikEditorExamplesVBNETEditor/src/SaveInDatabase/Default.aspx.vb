' Keeps news items in an Access database file beside the page and reads and writes them through
' OleDb. The grid lists all rows. Its Edit command loads one row's HTML into the editor and stores
' that row's NewsID in the hidden field. The editor's submit inserts a new row when that field is
' empty and otherwise updates the stored row. Each database method opens its own connection
' through CreateConnection and closes it when done.
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.WebControls

Namespace SaveInDatabase
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected WithEvents NewsGrid As System.Web.UI.WebControls.DataGrid
		Protected WithEvents NewsEditor As Telerik.WebControls.RadEditor
		Protected EditedNews As System.Web.UI.HtmlControls.HtmlInputHidden

		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
			If (Not Page.IsPostBack) Then
				ReadAllRecords()
			End If
		End Sub

		Public Sub NewsEditor_SubmitClicked(ByVal sender As Object, ByVal e As EventArgs) Handles NewsEditor.SubmitClicked
			Dim cnn As OleDbConnection = CreateConnection()

			Dim command As OleDbCommand = Nothing
			Try
				' An empty hidden field means no row was chosen for editing, so the text becomes a
				' new row.
				If EditedNews.Value = String.Empty Then
					command = New OleDbCommand("INSERT INTO News (NewsDate, NewsText) VALUES (Now(), @content)", cnn)
					command.Parameters.Add("content", NewsEditor.Html)
				Else
					' OleDb binds parameters by position rather than by name, so content must be
					' added before nid to match their order in the SQL.
					command = New OleDbCommand("UPDATE News SET NewsDate = Now(), NewsText = @content WHERE NewsID = @nid", cnn)
					command.Parameters.Add("content", NewsEditor.Html)
					command.Parameters.Add("nid", Convert.ToInt32(EditedNews.Value))
				End If
				command.ExecuteNonQuery()
			Finally
				cnn.Close()
			End Try
			' Redirecting to the same URL makes the next request a fresh GET, so Page_Load rereads
			' all records and a browser refresh does not repeat the write.
			Response.Redirect(Request.Url.PathAndQuery)
		End Sub

		''' <summary>
		''' Returns a connection that is already open; the caller owns it and must close it.
		''' </summary>
		Private Overloads Function CreateConnection() As OleDbConnection
			Dim cnn As New OleDbConnection
			cnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Request.MapPath(TemplateSourceDirectory & "/News.mdb") & ";User ID=;Password=;"
			cnn.Open()
			Return cnn
		End Function

		Private Sub NewsGrid_ItemCommand(ByVal sender As Object, ByVal args As DataGridCommandEventArgs) Handles NewsGrid.ItemCommand
			Dim cnn As OleDbConnection = CreateConnection()
			If args.CommandName = "Delete" Then
				Dim command As New OleDbCommand("DELETE FROM News WHERE NewsID = @nid", cnn)
				' Relies on the first grid cell holding the row's NewsID as text.
				command.Parameters.Add("nid", args.Item.Cells(0).Text)
				Try
					command.ExecuteNonQuery()
				Finally
					cnn.Close()
				End Try
			ElseIf args.CommandName = "Edit" Then
				Dim command As New OleDbCommand("SELECT NewsText FROM News WHERE NewsID = @nid", cnn)
				command.Parameters.Add("nid", args.Item.Cells(0).Text)
	
				Dim dr As OleDbDataReader = command.ExecuteReader()
				If dr.Read() Then
					NewsEditor.Html = dr.GetString(0)
					EditedNews.Value = args.Item.Cells(0).Text
				Else
					NewsEditor.Html = ""
					EditedNews.Value = ""
				End If
				dr.Close()
			End If
			cnn.Close()
			ReadAllRecords()
		End Sub

		Private Sub ReadAllRecords()
			Dim cnn As OleDbConnection = CreateConnection()
			Dim command As New OleDbCommand("SELECT NewsID, NewsDate, NewsText FROM News",cnn)
			' DataBind reads the reader to the end before the connection is closed; closing first
			' would leave nothing to read.
			NewsGrid.DataSource =  command.ExecuteReader()
			NewsGrid.DataBind()
			cnn.Close()
		End Sub

		#Region "Web Form Designer generated code"
		Protected Overrides Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		Private Sub InitializeComponent()

		End Sub
		#End Region

	End Class
End Namespace

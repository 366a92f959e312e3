Option Strict Off
Imports System.Web

Namespace CustomDialogs
	Public Class DefaultVB : Inherits Telerik.QuickStart.XhtmlPage

		Public Shared ReadOnly Property ConnectionString() As String
			Get
				Return "Provider=Microsoft.Jet.OLEDB.4.0;" & _
					   "Data Source=" & HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath & "/Editor/Examples/CustomDialogs/ImagesDB.mdb") & ";" & _
					   "User ID=;" & _
					   "Password=;"
			End Get
		End Property

		Public Shared ReadOnly Property ThumbsWidth() As Integer
			Get
				Return 40
			End Get
		End Property

		Public Shared ReadOnly Property ThumbsHeight() As Integer
			Get
				Return 40
			End Get
		End Property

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


		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
			'Put user code to initialize the page here
		End Sub

	End Class
End Namespace

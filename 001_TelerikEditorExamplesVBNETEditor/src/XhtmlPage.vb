Namespace Global.Telerik.QuickStart
	''' <summary>
	''' The base page that every example inherits.
	''' </summary>
	Public Class XhtmlPage
		Inherits System.Web.UI.Page
	End Class
End Namespace

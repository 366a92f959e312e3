' Offers each folder under the editor's skins directory as a radio choice and applies the chosen
' one to the editor. The list is filled and preselected only on the first request. The change
' handler sets both the skins path and the skin name. PreRender runs on every request after the
' handlers and rewrites each item's text into a thumbnail image followed by the name.
Imports Telerik
Imports Telerik.QuickStart
Imports System.IO
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Skinning
	Public Class DefaultVB
		Inherits Telerik.QuickStart.XhtmlPage

		Protected WithEvents RadioButtonList1 As System.Web.UI.WebControls.RadioButtonList
		Protected RadEditor1 As Telerik.WebControls.RadEditor

		Private EditorSkinsLocation As String = "~/RadControls/Editor/Skins"

		Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If (Not Page.IsPostBack) Then
			Dim FullName As String = Server.MapPath(EditorSkinsLocation)

			Dim unpackedSkinsDir As New System.IO.DirectoryInfo(FullName)

			Dim skinDir As DirectoryInfo
			Dim SkinList As New ArrayList
			' Every subfolder of the skins folder is offered as a skin, and the item values are
			' the folder names.
			For Each skinDir In unpackedSkinsDir.GetDirectories()
				SkinList.Add(skinDir.Name)
			Next

			Me.RadioButtonList1.DataSource = SkinList
			Me.RadioButtonList1.DataBind()

			' Preselects the folder whose name equals the editor's current Skin.
			Dim item As ListItem = Me.RadioButtonList1.Items.FindByValue(RadEditor1.Skin)
			item.Selected = True
		End If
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

		Protected Sub RadioButtonList1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonList1.SelectedIndexChanged
			' Points the editor at the same directory the list was built from, so the chosen
			' folder name resolves there.
			RadEditor1.SkinsPath = EditorSkinsLocation
			RadEditor1.Skin = RadioButtonList1.Items(RadioButtonList1.SelectedIndex).Value
		End Sub

		Private Sub DefaultVB_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
			For Each item As ListItem In Me.RadioButtonList1.Items
				' {0} fills both the thumbnail's file name and the visible caption, and the inline
				' handler forwards a click on the image to its parent node.
				item.Text = String.Format("<img src='thumbnails/{0}.gif' alt='' onclick='if(this.parentNode.click)this.parentNode.click();'/> {0}", item.Value)
			Next
		End Sub
    End Class
End Namespace

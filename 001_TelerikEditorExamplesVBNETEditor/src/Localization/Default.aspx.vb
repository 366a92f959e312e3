' Switches the editor's interface language on postback. The radio list's change handler copies the
' selected item's value into the editor's Language and shows the same text in a label. Nothing is
' set on load, so the editor keeps its markup setting until a choice is made.
Namespace Localization
    Public Class DefaultVB
        Inherits Telerik.QuickStart.XhtmlPage

        Protected WithEvents RadioButtonListLanguage As System.Web.UI.WebControls.RadioButtonList
        Protected RadEditor1 As Telerik.WebControls.RadEditor
        Protected LabelLanguage As System.Web.UI.WebControls.Label

        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            'Put user code to initialize the page here
        End Sub

        Private Sub RadioButtonListLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonListLanguage.SelectedIndexChanged
            RadEditor1.Language = RadioButtonListLanguage.SelectedItem.Value
            ' The label shows the raw item value, not the item's display text.
            LabelLanguage.Text = RadioButtonListLanguage.SelectedItem.Value
        End Sub

#Region " Web Form Designer Generated Code "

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

Option Strict On
Option Explicit On


Namespace ContentFilters
	Partial Public Class DefaultVB

		'''<summary>
		'''RadEditor1 control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected RadEditor1 As Telerik.WebControls.RadEditor

		'''<summary>
		'''cbStripAbsoluteAnchorPaths control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbStripAbsoluteAnchorPaths As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbStripAbsoluteImagesPaths control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbStripAbsoluteImagesPaths As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbEnableHtmlIndentation control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbEnableHtmlIndentation As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbConvertTagToLower control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbConvertTagToLower As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbConvertFontToSpan control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbConvertFontToSpan As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbConvertToXhtml control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbConvertToXhtml As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''cbAllowScripts control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected cbAllowScripts As System.Web.UI.WebControls.CheckBox

		'''<summary>
		'''txtAnchorPathToStrip control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected txtAnchorPathToStrip As System.Web.UI.WebControls.TextBox

		'''<summary>
		'''txtImagesPathToStrip control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected txtImagesPathToStrip As System.Web.UI.WebControls.TextBox

		'''<summary>
		'''btnApply control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected WithEvents btnApply As System.Web.UI.WebControls.Button
	End Class
End Namespace

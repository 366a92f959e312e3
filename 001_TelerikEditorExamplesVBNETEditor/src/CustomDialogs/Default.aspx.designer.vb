Option Strict On
Option Explicit On


Namespace CustomDialogs
	Partial Public Class DefaultVB

		'''<summary>
		'''RadEditor1 control.
		'''</summary>
		'''<remarks>
		'''Auto-generated field.
		'''To modify move field declaration from designer file to code-behind file.
		'''</remarks>
		Protected RadEditor1 As Telerik.WebControls.RadEditor
	End Class
End Namespace

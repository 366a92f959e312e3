Imports System.Data.OleDb
Imports System.Web

Namespace CustomDialogs
	''' <summary>
	''' Returns an image of ImagesDB.mdb as stored, a GIF: ?thumbnail=FileName its thumbnail,
	''' ?image=FileName the full image.
	''' </summary>
	Public Class ImageHandler
		Implements IHttpHandler

		Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
			Get
				Return False
			End Get
		End Property

		Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
			Dim thumbnail As String = context.Request.QueryString("thumbnail")
			Dim connection As New OleDbConnection(DefaultVB.ConnectionString)
			connection.Open()
			' Only the column name is built into the SQL text; the file name is bound to the ? as
			' a parameter, so it never becomes part of the statement.
			Dim command As New OleDbCommand("SELECT " & If(thumbnail Is Nothing, "FullImage", "Thumbnail") & " FROM Images WHERE FileName = ?", connection)
			' If(a, b) picks the thumbnail value whenever that key is present, even if it is
			' empty; otherwise it uses the image key's value.
			command.Parameters.Add("@FileName", If(thumbnail, context.Request.QueryString("image")))
			' TryCast gives Nothing both when no row has this file name and when the stored value
			' isn't a byte array, so both cases reach the 404 branch.
			Dim content As Byte() = TryCast(command.ExecuteScalar(), Byte())
			connection.Close()
			If content Is Nothing Then
				context.Response.StatusCode = 404
			Else
				context.Response.ContentType = "image/gif"
				context.Response.BinaryWrite(content)
			End If
		End Sub
	End Class
End Namespace

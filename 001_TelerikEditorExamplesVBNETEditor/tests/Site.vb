Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' Talks to one page of the running VB site as a browser does: opens it, then posts its form back.
''' </summary>
Public Class Site
	Public Shared ReadOnly Root As String = If(Environment.GetEnvironmentVariable("EDITOR_SITE"), "http://127.0.0.1:8080") & "/EditorExamplesVB/Editor/Examples/"
	Public ReadOnly Client As New HttpClient()
	Public Url, Html As String

	Public Sub New(ByVal page As String)
		Url = Root & page
		Send(New HttpRequestMessage(HttpMethod.Get, Url))
	End Sub

	Private Function Send(ByVal request As HttpRequestMessage) As String
		Dim response As HttpResponseMessage = Client.Send(request)
		Html = response.Content.ReadAsStringAsync().Result
		Assert.True(response.IsSuccessStatusCode, Html)
		Url = response.RequestMessage.RequestUri.ToString()
		Return Html
	End Function

	''' <summary>
	''' Posts every field of the form as a browser would (checked boxes and selected options only), with
	''' the given name/value pairs in place of its own; a Nothing value leaves that field out.
	''' </summary>
	Public Function Post(ByVal ParamArray fields As String()) As String
		Return Upload(Nothing, Nothing, fields)
	End Function

	''' <summary>
	''' Changes a field that posts back on change, as a user's click or choice does.
	''' </summary>
	Public Function Change(ByVal name As String, ByVal value As String) As String
		Return Post("__EVENTTARGET", name, name, value)
	End Function

	''' <summary>
	''' Types this content into the editor and presses its Submit button.
	''' </summary>
	Public Function Submit(ByVal editor As String, ByVal content As String) As String
		Return Post(editor, content, editor & "_Submit", "Submit")
	End Function

	Public Function Upload(ByVal fileName As String, ByVal file As Byte(), ByVal ParamArray fields As String()) As String
		Dim form As New Dictionary(Of String, String)
		For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>|<textarea\b[^>]*>[^<]*|<select\b.*?</select>", RegexOptions.Singleline)
			Dim tag As String = m.Value, name As String = Attribute(tag, "name"), type As String = Attribute(tag, "type")
			Dim check As Boolean = type = "checkbox" OrElse type = "radio"
			If name Is Nothing OrElse type = "submit" OrElse type = "file" OrElse (check AndAlso Not tag.Contains(" checked=")) Then Continue For
			If tag.StartsWith("<textarea") Then
				form(name) = WebUtility.HtmlDecode(tag.Substring(tag.IndexOf(">"c) + 1))
			ElseIf tag.StartsWith("<select") Then
				Dim selected As Match = Regex.Match(tag, "<option[^>]* selected=[^>]*>")
				form(name) = Attribute(If(selected.Success, selected, Regex.Match(tag, "<option[^>]*>")).Value, "value")
			Else
				form(name) = If(Attribute(tag, "value"), If(check, "on", ""))
			End If
		Next
		For i As Integer = 0 To fields.Length - 1 Step 2
			form(fields(i)) = fields(i + 1)
		Next
		Dim content As New MultipartFormDataContent()
		For Each pair As KeyValuePair(Of String, String) In form
			If pair.Value IsNot Nothing Then content.Add(New StringContent(pair.Value), pair.Key)
		Next
		If file IsNot Nothing Then content.Add(New ByteArrayContent(file), "htmlIFImage", fileName)
		Return Send(New HttpRequestMessage(HttpMethod.Post, Url) With {.Content = content})
	End Function

	Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
		Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
		Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
	End Function

	''' <summary>
	''' The __doPostBack target of the link with this text, in the table row that holds rowText.
	''' </summary>
	Public Function Target(ByVal rowText As String, ByVal linkText As String) As String
		Dim row As String = Regex.Match(Html, "<tr>(?:(?!</tr>).)*" & Regex.Escape(rowText) & ".*?</tr>", RegexOptions.Singleline).Value
		Return Regex.Match(row, "__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">" & linkText & "<").Groups(1).Value
	End Function

	''' <summary>
	''' The textarea content of the editor with this name.
	''' </summary>
	Public Function Editor(ByVal name As String) As String
		Return WebUtility.HtmlDecode(Regex.Match(Html, "<textarea[^>]* name=""" & name & """[^>]*>([^<]*)").Groups(1).Value)
	End Function

	''' <summary>
	''' The texts of the options of the select with this title, in order.
	''' </summary>
	Public Function Options(ByVal title As String) As String
		Dim list As String = Regex.Match(Html, "<select title=""" & title & """>.*?</select>").Value
		Return String.Join(",", Regex.Matches(list, "<option value=""[^""]*"">([^<]*)</option>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)))
	End Function
End Class

Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Drives one page of the running application as a browser does: it keeps the last response and
''' posts its form back with the hidden fields, the text boxes and the selected options.
''' </summary>
Public Class WebFormClient

    Private ReadOnly mstrUrl As String
    Public Html As String

    Public Sub New(ByVal strPage As String)
        mstrUrl = If(Environment.GetEnvironmentVariable("BASE_URL"), "http://127.0.0.1:8080/") & strPage
        Using client As New WebClient
            Html = client.DownloadString(mstrUrl)
        End Using
    End Sub

    ' A click on a submit button.
    Public Sub Click(ByVal strButton As String)
        Post(strButton, InputValue(strButton), Nothing)
    End Sub

    ' A new choice in an AutoPostBack drop-down list.
    Public Sub Choose(ByVal strList As String, ByVal strValue As String)
        Post(strList, strValue, strList)
    End Sub

    Public Function IsEnabled(ByVal strButton As String) As Boolean
        Return Not InputTag(strButton).Contains("disabled=")
    End Function

    Public Function InputValue(ByVal strName As String) As String
        Return Attribute(InputTag(strName), "value")
    End Function

    Public Function Options(ByVal strList As String) As String()
        Return (From m As Match In Regex.Matches(ListMarkup(strList), "<option [^>]*>") Select Attribute(m.Value, "value")).ToArray()
    End Function

    Public Function SelectedOption(ByVal strList As String) As String
        Return Attribute(Regex.Match(ListMarkup(strList), "<option selected=""selected""[^>]*>").Value, "value")
    End Function

    ' Those of the given values that the page shows outside its hidden fields, in the given order.
    Public Function Shown(ByVal values As String()) As String()
        Dim strVisible As String = Regex.Replace(Html, "<input type=""hidden""[^>]*>", "")
        Return values.Where(Function(v) strVisible.Contains(v)).ToArray()
    End Function

    Private Sub Post(ByVal strName As String, ByVal strValue As String, ByVal strEventTarget As String)
        Dim form As New NameValueCollection
        For Each m As Match In Regex.Matches(Html, "<input [^>]*type=""(hidden|text)""[^>]*>")
            form(Attribute(m.Value, "name")) = Attribute(m.Value, "value")
        Next
        For Each m As Match In Regex.Matches(Html, "<select name=""([^""]*)""")
            form(m.Groups(1).Value) = SelectedOption(m.Groups(1).Value)
        Next
        form(strName) = strValue
        If strEventTarget IsNot Nothing Then form("__EVENTTARGET") = strEventTarget
        Using client As New WebClient
            Html = Encoding.UTF8.GetString(client.UploadValues(mstrUrl, form))
        End Using
    End Sub

    Private Function InputTag(ByVal strName As String) As String
        Return Regex.Match(Html, "<input [^>]*name=""" & strName & """[^>]*>").Value
    End Function

    Private Function ListMarkup(ByVal strList As String) As String
        Return Regex.Match(Html, "<select name=""" & strList & """[\s\S]*?</select>").Value
    End Function

    Private Shared Function Attribute(ByVal strTag As String, ByVal strName As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(strTag, "\s" & strName & "=""([^""]*)""").Groups(1).Value)
    End Function

End Class

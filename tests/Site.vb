Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Serves the site on a port of its own and uses it over HTTP as a browser does.</summary>
Public Class Site
    Implements IDisposable

    Private Const Address As String = "http://127.0.0.1:8090/Default.aspx?mid="
    Private Shared ReadOnly Http As New HttpClient()
    Private ReadOnly _server As Process = Process.Start("sh", AppContext.BaseDirectory + "../../../../stubs/start 8090")

    Public Sub New()
        For attempt = 1 To 60
            Try
                Open("0")
                Return
            Catch ex As AggregateException
                Threading.Thread.Sleep(1000)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill(True)
    End Sub

    ''' <summary>Gets the host page for a module id and what follows it in the query.</summary>
    Public Function Open(query As String) As String
        Return Http.GetStringAsync(Address + query).Result
    End Function

    ''' <summary>Posts the page's form back; changes are pairs of a control's ID and its new value (Nothing unchecks).</summary>
    Public Function Post(query As String, page As String, ParamArray changes As String()) As String
        Dim fields = Form(page)
        For i = 0 To changes.Length - 1 Step 2
            Dim control = Regex.Match(page, "name=""([^""]*\$" + changes(i) + ")""")
            Dim name = If(control.Success, control.Groups(1).Value, changes(i))
            fields(name) = changes(i + 1)
            If changes(i + 1) Is Nothing Then fields.Remove(name)
        Next
        Return Http.PostAsync(Address + query, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Saves a module's settings with the given changes through its settings page.</summary>
    Public Function Save(moduleId As Integer, ParamArray changes As String()) As String
        Dim query = moduleId & "&ctl=Settings"
        Return Post(query, Open(query), changes.Concat({"cmdUpdate", "Update"}).ToArray())
    End Function

    ''' <summary>What a browser sends: hidden and text fields, checked boxes and selected options.</summary>
    Public Shared Function Form(page As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(page, "<input [^>]*>")
            Dim name = Regex.Match(input.Value, "name=""([^""]*)""").Groups(1).Value
            If Regex.IsMatch(input.Value, "type=""(text|hidden)""") Then fields(name) = Net.WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
            If input.Value.Contains("checked") Then fields(name) = "on"
        Next
        For Each list As Match In Regex.Matches(page, "<select name=""([^""]*)""(.*?)</select>", RegexOptions.Singleline)
            Dim options = Regex.Matches(list.Value, "<option (selected=""selected"" )?value=""([^""]*)""")
            If options.Count > 0 Then fields(list.Groups(1).Value) = If(options.FirstOrDefault(Function(o) o.Groups(1).Success), options(0)).Groups(2).Value
        Next
        Return fields
    End Function
End Class

<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

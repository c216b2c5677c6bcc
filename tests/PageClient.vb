Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Web.Script.Serialization

''' <summary>
''' Drives the running page as the browser does: it keeps the form's fields (__VIEWSTATE, the hidden
''' fields, the search dates, the activity) and posts them back with __EVENTTARGET, a clicked button,
''' or calls a page method as the save scripts do. The site is LTC_SITE, else http://127.0.0.1:8080.
''' </summary>
Public Class PageClient
    Public ReadOnly Patient As String = Kind.NewPatient()
    Public Fields As New Dictionary(Of String, String)
    Public Html As String = ""
    Private ReadOnly Http As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private ReadOnly Url As String

    Public Sub New()
        Dim site As String = If(Environment.GetEnvironmentVariable("LTC_SITE"), "http://127.0.0.1:8080")
        Url = site & "/NS/LinesAndTubesCare.aspx?Pt_No=" & Patient & "&IpNo=IP" & Patient & "&DoCode=D001"
        Read(Http.GetAsync(Url).Result)
    End Sub

    ''' <summary>Posts the form back as a click on Target (a control's name) with the given fields changed.</summary>
    Public Function PostBack(ByVal Target As String, ByVal ParamArray Changes() As String) As String
        Dim form As New Dictionary(Of String, String)(Fields)
        form("__EVENTTARGET") = Target
        form("__EVENTARGUMENT") = ""
        For i As Integer = 0 To Changes.Length - 1 Step 2
            form(Changes(i)) = Changes(i + 1)
        Next
        Read(Http.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
        Return Html
    End Function

    ''' <summary>Clicks an image button of a history row (Button: imgMonitoring, imgDiscontinue, imgRemoval, HistoryimgEdit).</summary>
    Public Function ClickRow(ByVal Button As String, Optional ByVal Row As Integer = 0) As String
        Dim name As String = Regex.Matches(Html, "name=""(rptr_History\$ctl\d+\$" & Button & ")""").Cast(Of Match)().ElementAt(Row).Groups(1).Value
        Return PostBack("", name & ".x", "4", name & ".y", "4")
    End Function

    ''' <summary>Lists the kind's previous entries, as a click on its tree node does.</summary>
    Public Function Pick(ByVal k As Kind) As String
        Return PostBack("btnLoad", "hidSelectedNode", k.Node, "hidSelectedText", k.FormText)
    End Function

    ''' <summary>Calls the kind's page method as its save script does; returns STATUS.</summary>
    Public Function Save(ByVal k As Kind, ByVal Values As Dictionary(Of String, String)) As String
        Dim method As String = k.Save.Method.Name
        Dim body As New StringContent(New JavaScriptSerializer().Serialize(New With {.paramData = Values}), Text.Encoding.UTF8, "application/json")
        Dim answer As String = Http.PostAsync(Url.Substring(0, Url.IndexOf("?"c)) & "/" & method, body).Result.Content.ReadAsStringAsync().Result
        Dim d = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Dictionary(Of String, String)))(answer)("d")
        Return If(d Is Nothing, Nothing, d("STATUS"))
    End Function

    ''' <summary>The history table's rows, each as its cells' texts.</summary>
    Public Function Rows() As List(Of String())
        Dim table As Match = Regex.Match(Html, "id= ""tbl_History"".*?</table>", RegexOptions.Singleline)
        Return Regex.Matches(table.Value, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match)().Skip(1).
            Select(Function(r) Regex.Matches(r.Groups(1).Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match)().
            Select(Function(c) HttpUtility.HtmlDecode(Regex.Replace(c.Groups(1).Value, "<[^>]*>", "")).Trim()).ToArray()).ToList()
    End Function

    ''' <summary>The headings of the form in DivFormView.</summary>
    Public Function Headings() As String()
        Dim form As String = Regex.Match(Html, "<div id=""DivFormView"".*?</table>", RegexOptions.Singleline).Value
        Return Regex.Matches(form, "<tr><td style='width:20%;padding:5px; vertical-align:middle;'>(.*?)</td>").Cast(Of Match)().Select(Function(m) HttpUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    Public Function IsChecked(ByVal Id As String) As Boolean
        Return Regex.IsMatch(Html, "id='" & Id & "'[^>]*\s+checked>")
    End Function

    Private Sub Read(ByVal Response As HttpResponseMessage)
        Response.EnsureSuccessStatusCode()
        Html = Response.Content.ReadAsStringAsync().Result
        Fields.Clear()
        For Each input As Match In Regex.Matches(Html, "<input\s[^>]*>")
            Dim name As String = Attr(input.Value, "name"), type As String = Attr(input.Value, "type")
            If name <> "" AndAlso Not {"submit", "button", "image", "checkbox", "radio"}.Contains(type) Then Fields(name) = HttpUtility.HtmlDecode(Attr(input.Value, "value"))
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim chosen As Match = Regex.Match(list.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If chosen.Success Then Fields(list.Groups(1).Value) = chosen.Groups(1).Value
        Next
    End Sub

    Private Shared Function Attr(ByVal Tag As String, ByVal Name As String) As String
        Return Regex.Match(Tag, "\s" & Name & "=""([^""]*)""").Groups(1).Value
    End Function
End Class

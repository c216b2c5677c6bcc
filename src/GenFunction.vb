Imports System.Globalization
Imports System.IO
Imports System.Web.UI

''' <summary>General helpers of the pages: date parsing, the error log and client script.</summary>
Public Class GenFunction

    ''' <summary>Parses Text exactly in Format; False (and DateValue unchanged) when it does not fit.</summary>
    Public Function ConvertToDate(ByVal Text As String, ByRef DateValue As DateTime, ByVal Format As String) As Boolean
        Dim parsed As DateTime
        If Not DateTime.TryParseExact(Text, Format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
        DateValue = parsed
        Return True
    End Function

    ''' <summary>Appends the message and the exception to App_Data/ErrorLog.txt under the application's folder.</summary>
    Public Shared Sub AddToLogFile(ByVal Message As String, ByVal Ex As Exception, ByVal UserCode As String, ByVal PageName As String)
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & UserCode & " " & PageName & " " & Message & Environment.NewLine & If(Ex IsNot Nothing, Ex.ToString() & Environment.NewLine, ""))
    End Sub

    ''' <summary>
    ''' Registers client script on the page through ScriptManager, so it also runs after a partial
    ''' postback; with AddScriptTag it runs once the document is ready.
    ''' </summary>
    Public Shared Sub RunScript(ByVal Page As Page, ByVal Script As String, ByVal AddScriptTag As Boolean)
        If AddScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), Guid.NewGuid().ToString(), Script, True)
    End Sub

End Class

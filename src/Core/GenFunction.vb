Imports System.Globalization
Imports System.IO

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ''' <summary>Sends a visitor with no UserCode in the session to sign in, with a way back to this page.</summary>
        Public Sub CheckSession()
            Dim Context = HttpContext.Current
            If Convert.ToString(Context.Session("UserCode")) = "" Then
                Context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(Context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Parses Text in exactly Format into Value; leaves Value alone when Text doesn't parse.</summary>
        Public Sub ConvertToDate(ByVal Text As String, ByRef Value As Date, ByVal Format As String)
            Dim Parsed As Date
            If Date.TryParseExact(Text, Format, CultureInfo.InvariantCulture, DateTimeStyles.None, Parsed) Then
                Value = Parsed
            End If
        End Sub

        ''' <summary>Appends the message and the exception to App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal FormName As String, ByVal UserCode As String)
            Dim LogPath = HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt")
            File.AppendAllText(LogPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & FormName & " " & UserCode & " " & Message & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>Registers Script with the page's ScriptManager, inside document ready when addScriptTag is set.</summary>
        Public Sub RunScript(ByVal Page As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If (addScriptTag) Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), Guid.NewGuid().ToString(), Script, True)
        End Sub
    End Class
End Namespace

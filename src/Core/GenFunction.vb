Imports System.Globalization
Imports System.IO
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Functions the pages share: the session check, client script, dates, the client's address and
    ''' the error log (Log/ErrorLog.txt under the application's folder).
    ''' </summary>
    Public Class GenFunction

        ''' <summary>Sends a request whose session has no signed-in user to the sign-in page.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/SignIn.aspx")
            End If
        End Sub

        ''' <summary>
        ''' Runs the script in the browser once the page (or the partial postback) has loaded; when
        ''' onReady is True it waits for the document to be ready.
        ''' </summary>
        Public Sub RunScript(page As Page, script As String, onReady As Boolean)
            If onReady Then script = "$(function () { " & script & " });"
            ScriptManager.RegisterStartupScript(page, GetType(Page), "RunScript" & script.GetHashCode(), script, True)
        End Sub

        ''' <summary>Reads text in the given format into result; False, and result unchanged, when it does not fit.</summary>
        Public Function ConvertToDate(text As String, ByRef result As Date, format As String) As Boolean
            Dim value As Date
            If Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
                result = value
                Return True
            End If
            Return False
        End Function

        Public Function GetDateString(value As Object, format As String) As String
            Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
        End Function

        Public Function GetClientIPAddress() As String
            Return HttpContext.Current.Request.UserHostAddress
        End Function

        ''' <summary>Appends the message and the exception to the error log.</summary>
        Public Sub AddToLogFile(message As String, ex As Exception, moduleName As String, user As String)
            Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"),
                               Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & " " & moduleName & " " & user & Environment.NewLine &
                               If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
        End Sub

    End Class

End Namespace

' A stand-in for the hospital system's sign-in, which is not part of this code. It checks no password.
' GET /SignIn.aspx shows a small form with the user code of the sample data (stubs/sample-data.sql) filled in;
' POST of the form, or GET /SignIn.aspx?user=ADMIN, signs that user in and goes on to ~/OP/ConsolidateRefund.aspx.
' The session gets fixed values of the sample data: HoCode "01" (hospital), BLCode "01" (bill location),
' OpCounter "C1" (counter), and UserCode as given.

Namespace Stubs

    Public Class SignIn
        Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return False
            End Get
        End Property

        Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim user As String = context.Request("user")
            If String.IsNullOrEmpty(user) Then
                context.Response.ContentType = "text/html"
                context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body>" &
                    "<p>Sign-in stand-in: no password is checked.</p>" &
                    "<form method=""post"" action=""SignIn.aspx"">User code <input name=""user"" value=""ADMIN"" /> " &
                    "<input type=""submit"" value=""Sign in"" /></form></body></html>")
                Return
            End If
            context.Session("UserCode") = user
            context.Session("HoCode") = "01"
            context.Session("BLCode") = "01"
            context.Session("OpCounter") = "C1"
            context.Response.Redirect("~/OP/ConsolidateRefund.aspx", False)
        End Sub

    End Class

End Namespace

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The page's jobs through the running host (scripts/start.sh: nginx, fastcgi-mono-server4 and the
''' sample data of stubs/sample-data.sql), at CAS_URL or http://127.0.0.1:8080, signed in as ADMIN
''' through the sign-in stand-in.
''' </summary>
Public Class HostTests

    Private ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("CAS_URL"), "http://127.0.0.1:8080").TrimEnd("/"c)
    Private ReadOnly PageUrl As String = BaseUrl & "/OP/ConsolidateRefund.aspx"
    ''' <summary>
    ''' Every request of one instance shares this container, so the session cookie from the
    ''' constructor's sign-in goes with each later page or page-method call. xUnit builds a new
    ''' instance for each test, so each test signs in on its own.
    ''' </summary>
    Private ReadOnly Cookies As New CookieContainer()

    Public Sub New()
        ' The answer is discarded; only the session cookie it leaves in Cookies matters.
        Send(BaseUrl & "/SignIn.aspx?user=ADMIN", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sends a GET when body is Nothing, otherwise a POST of the UTF-8 body with the given content
    ''' type, and returns the response text. GetResponse throws a WebException on an error status,
    ''' so a failing server call fails the test instead of returning text.
    ''' </summary>
    Private Function Send(url As String, contentType As String, body As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.CookieContainer = Cookies
        If body IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = contentType
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
            Using stream As Stream = request.GetRequestStream()
                stream.Write(bytes, 0, bytes.Length)
            End Using
        End If
        Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
            Return reader.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' Returns the first capture group of the first match, or "" when nothing matches. An assertion
    ''' against a real value therefore also catches a missing element.
    ''' </summary>
    Private Shared Function Find(html As String, pattern As String) As String
        Return Regex.Match(html, pattern).Groups(1).Value
    End Function

    ''' <summary>
    ''' Expects name to come before value inside the same tag. The value is HTML-decoded here
    ''' because the caller URL-encodes it again for the form post.
    ''' </summary>
    Private Shared Function Field(html As String, name As String) As String
        Return HttpUtility.HtmlDecode(Find(html, "name=""" & name & """[^>]*value=""([^""]*)"""))
    End Function

    <Fact>
    Public Sub OpeningThePageSignedIn_ShowsTodayTheNextRefundNumberAuthoritiesAndSwipeMachines()
        Dim html As String = Send(PageUrl, Nothing, Nothing)
        Assert.Equal(Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture), Find(html, "id=""lblrefunddate""[^>]*>([^<]*)<"))
        Assert.Matches("^CRC\d{6}$", Find(html, "id=""lblrefundno""[^>]*>([^<]*)<"))
        Assert.Contains(">Medical Superintendent</option>", html)
        Assert.Contains(">HDFC Swipe Machine</option>", html)
        Assert.Contains("node_modules/jquery/dist/jquery.min.js", html)
        ' The counter pushed into the script comes from the session's OpCounter, "C1".
        Assert.Contains("consolref.push('C1'); //CN_CODE", html)
    End Sub

    <Fact>
    Public Sub PageMethod_AnswersThroughNginx()
        ' Page methods are posted as JSON with the arguments wrapped in paramData, and the result
        ' comes back wrapped in "d".
        Dim answer As String = Send(PageUrl & "/GetSwipeMachine", "application/json; charset=utf-8", "{""paramData"":{""SwCode"":""7""}}")
        Assert.Equal("{""d"":{""Bkc_Code"":""HDFC""}}", answer)
    End Sub

    <Fact>
    Public Sub ViewPostBack_ShowsASavedRefund()
        Dim refundNo As String = Find(Send(PageUrl, Nothing, Nothing), "id=""lblrefundno""[^>]*>([^<]*)<")
        Dim today As String = Date.Today.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' These are the comma-joined consrefmast fields in the order the page's script sends them:
        ' gross 1000, discount 50, net 950, for OPC0003 at counter C1 by ADMIN. No value may
        ' contain a comma, or every later field would shift.
        Dim consrefmast As String = String.Join(",", {"", "C", today, "N", "1000", "50", "950", "OPC0003", "C1", "ADMIN", "", "0", "0", "950", "0", "01", "950", "0", "0",
                                                      "", "", "", "", "", "", "", "host test", "01", "0", "N", "0", "0", "0", "0", "0", "0", "0", "", ""})
        Dim saved As String = Send(PageUrl & "/SaveRefundConsole", "application/json; charset=utf-8",
                                   "{""paramData"":{""consrefmast"":""" & consrefmast & """,""fromdate"":""" & today & """,""ptno"":""P0002"",""cucode"":""""}}")
        ' An empty match means the save answered without a rocslno.
        Dim rocslno As String = Find(saved, """rocslno"":""([^""]*)""")
        Assert.NotEqual("", rocslno)

        ' A fresh GET supplies the current view state and event validation fields; the postback
        ' below needs them.
        Dim page As String = Send(PageUrl, Nothing, Nothing)
        ' Posts the form as if btnView raised the postback, with hdnrocslno carrying the saved
        ' refund's key.
        Dim form As String = "__EVENTTARGET=btnView&__EVENTARGUMENT=&hdnrocslno=" & HttpUtility.UrlEncode(rocslno)
        For Each name As String In {"__VIEWSTATE", "__VIEWSTATEGENERATOR", "__EVENTVALIDATION"}
            form &= "&" & name & "=" & HttpUtility.UrlEncode(Field(page, name))
        Next
        Dim answer As String = Send(PageUrl, "application/x-www-form-urlencoded", form)
        ' The refund number shown before saving must be the one the saved refund displays.
        Assert.Equal(refundNo, Find(answer, "id=""lblrefundno""[^>]*>([^<]*)<"))
        Assert.Contains("SearchBillMast();", answer)
    End Sub

End Class

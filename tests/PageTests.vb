Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' Requests the page from the site that ./site.sh started, on PORT (8080 by default).
Public Class PageTests
    Private ReadOnly Site As String = "http://localhost:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/"
    ''' <summary>
    ''' The cookie container keeps the session cookie set in the constructor. With redirects off, a
    ''' redirect to sign-in makes GetStringAsync throw instead of quietly returning the sign-in
    ''' page.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})

    Public Sub New()
        AddPatients()
        ' The Login stub stores UserID in the session; without it, CheckSession would redirect
        ' every page request.
        Client.GetStringAsync(Site & "Login.aspx?UserID=tester").Wait()
    End Sub

    Private Function GetPage(ByVal query As String) As String
        Return Client.GetStringAsync(Site & "EMR/PatientSinglePageView.aspx?" & query).Result
    End Function

    Private Shared Function Label(ByVal page As String, ByVal id As String) As String
        ' Returns the label's text. It returns "" when the label is missing, because a failed
        ' match's group value is empty.
        Return Regex.Match(page, "<label id=""" & id & """[^>]*>([^<]*)</label>").Groups(1).Value
    End Function

    <Fact>
    Public Sub OutPatientHeaderAndPrintFormat()
        Dim page As String = GetPage("pt_no=T9001")
        ' For stored ages 34, 2 and 0, the test expects a title-cased name and "34Y 2M", with the
        ' zero day part left out.
        Assert.Equal({"T9001", "John Smith", "Male/ ", "34Y 2M"}, {Label(page, "lblid"), Label(page, "lblname"), Label(page, "lbldob"), Label(page, "lblAge")})
        ' Stored "Y" is expected to render as Normal, and "N" as FormatI.
        Assert.Contains("id=""hdnRadPrintOpt"" type=""hidden"" value=""Normal""", page)
        Try
            SetPrintFormat("N")
            Assert.Contains("id=""hdnRadPrintOpt"" type=""hidden"" value=""FormatI""", GetPage("pt_no=T9001"))
        Finally
            SetPrintFormat("Y")
        End Try
    End Sub

    <Fact>
    Public Sub InPatientHeaderThroughAdmission()
        Dim page As String = GetPage("pt_no=T9002&IPOP=IP&VisitNo=TIP9002")
        ' For ages 0, 5 and 3, the test expects "5M 3D", with zero years dropped.
        Assert.Equal({"Mary Ann Jones", "Female/ ", "5M 3D"}, {Label(page, "lblname"), Label(page, "lbldob"), Label(page, "lblAge")})
    End Sub

    <Fact>
    Public Sub FailedLoadIsLoggedAndPageRendersEmpty()
        ' The random tag separates this run's log lines from lines written by earlier runs.
        Dim ptNo As String = "X" & Guid.NewGuid().ToString("N").Substring(0, 12)
        ' TIP9002 belongs to T9002, so this lookup finds no row; the test expects an empty header
        ' and the request's query logged.
        Dim page As String = GetPage("pt_no=T9001&IPOP=IP&VisitNo=TIP9002&tag=" & ptNo)
        Assert.Equal("", Label(page, "lblid"))
        Assert.Equal("", Label(GetPage("pt_no=" & ptNo), "lblname"))
        ' The site writes its logs under src/Logs, two folders above the test run's base
        ' directory.
        Dim logFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "src", "Logs", "Log_" & Now.ToString("yyyyMMdd") & ".txt")
        Dim lines As String() = File.ReadAllLines(logFile)
        Assert.Contains(lines, Function(line) line.Contains("VisitNo=TIP9002&tag=" & ptNo))
        Assert.Contains(lines, Function(line) line.Contains("Exception Path : /EMR/PatientSinglePageView.aspx?pt_no=" & ptNo))
    End Sub

    <Fact>
    Public Sub RequestValuesAreEscapedInTheScript()
        Dim page As String = GetPage("PT_NO=T9001&ToolType=5&Popup=a'b")
        Assert.Contains("switch ('5')", page)
        Assert.Contains("$(""#DivMainPage"").attr(""src"", ""PatientLogDetails.aspx?PT_NO="" + 'T9001' + '&Popup=' + 'a\u0027b');", page)
    End Sub

    <Fact>
    Public Sub ScriptParses()
        ' With Singleline, "." can match newlines, and the lazy match takes only the first script
        ' block.
        Dim script As String = Regex.Match(GetPage("pt_no=T9001&ToolType=8"), "<script type=""text/javascript"">(.*?)</script>", RegexOptions.Singleline).Groups(1).Value
        Dim scriptFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PageScript.js")
        File.WriteAllText(scriptFile, script)
        ' node --check parses the file without running it; exit code 0 means the syntax is valid.
        Dim node As Process = Process.Start(New ProcessStartInfo("node", "--check " & scriptFile) With {.UseShellExecute = False})
        node.WaitForExit()
        Assert.Equal(0, node.ExitCode)
    End Sub

    <Fact>
    Public Sub RequestWithoutSignInGoesToSignIn()
        ' A new client has no session cookie, so the session holds no UserID.
        Dim response As HttpResponseMessage = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}).GetAsync(Site & "EMR/PatientSinglePageView.aspx?pt_no=T9001").Result
        Assert.Equal(HttpStatusCode.Redirect, response.StatusCode)
        Assert.Equal("/Login.aspx", response.Headers.Location.OriginalString)
    End Sub
End Class

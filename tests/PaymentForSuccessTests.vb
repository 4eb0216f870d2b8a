Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports Xunit

''' <summary>
''' Starts the site through start.sh, waits until it answers, and stops its whole process tree after the tests.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    ''' <summary>
    ''' Every request below is relative to this address, which the startup loop polls.
    ''' </summary>
    Public ReadOnly Client As New HttpClient With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}
    Public ReadOnly LogFile As String
    Private ReadOnly site As Process

    Public Sub New()
        Dim root As String = AppContext.BaseDirectory
        ' Climbs from the test binaries' folder to the nearest parent holding start.sh, taken as
        ' the repository root.
        Do Until File.Exists(Path.Combine(root, "start.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        ' This is the file that GenFunction.AddToLogFile appends to, under the site's src folder.
        LogFile = Path.Combine(root, "src", "App_Data", "ErrorLog.txt")
        site = Process.Start("bash", Path.Combine(root, "start.sh"))
        Dim deadline As DateTime = DateTime.Now.AddMinutes(3)
        Do
            Try
                ' A refused connection surfaces as AggregateException from Result and is ignored;
                ' only a success status ends the wait.
                If Client.GetAsync("PaymentForSuccess.aspx").Result.IsSuccessStatusCode Then Exit Do
            Catch ex As AggregateException
            End Try
            ' Stops waiting if the script exits or three minutes pass.
            If site.HasExited OrElse DateTime.Now > deadline Then Throw New Exception("The site did not start.")
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    Public Function Log() As String
        ' A missing log reads as empty, so tests can compare the text before and after a request.
        Return If(File.Exists(LogFile), File.ReadAllText(LogFile), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill(True) ends bash and every process it started.
        site.Kill(True)
        site.WaitForExit()
    End Sub

End Class

Public Class PaymentForSuccessTests
    Implements IClassFixture(Of SiteFixture)

    ''' <summary>
    ''' The label as rendered when no transaction id was set.
    ''' </summary>
    Private Const BlankLabel As String = "<label id=""lblTransactionId""></label>"
    Private ReadOnly site As SiteFixture

    Public Sub New(site As SiteFixture)
        Me.site = site
    End Sub

    Private Function Page(query As String) As String
        Return site.Client.GetStringAsync("PaymentForSuccess.aspx" + query).Result
    End Function

    <Fact>
    Public Sub ShowsTheTransactionIdFromTheData()
        ' The id holds <b>, so the page must HTML-encode it as TX-1&lt;b&gt;.
        Dim data As String = Convert.ToBase64String(Encoding.UTF8.GetBytes("{""transactionId"":""TX-1<b>""}"))
        Assert.Contains("<label id=""lblTransactionId"">TX-1&lt;b&gt;</label>", Page("?data=" + Uri.EscapeDataString(data)))
    End Sub

    <Fact>
    Public Sub BlankDataLeavesTheIdBlankAndLogsNothing()
        Dim before As String = site.Log()
        ' %20 decodes to a single space, which must count as no data.
        Assert.Contains(BlankLabel, Page("?data=%20"))
        Assert.Equal(before, site.Log())
    End Sub

    <Fact>
    Public Sub DataThatIsNotJsonLeavesTheIdBlankAndIsLogged()
        Dim before As String = site.Log()
        Assert.Contains(BlankLabel, Page("?data=bm90IGpzb24%3D"))
        ' Entries are only appended, so the text past the earlier length is what this request
        ' added.
        Dim entry As String = site.Log().Substring(before.Length)
        Assert.Contains("Method : Page_Load", entry)
        Assert.Contains("/PaymentForSuccess.aspx?data=bm90IGpzb24%3D", entry)
    End Sub

End Class

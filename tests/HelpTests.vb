Imports ValnoVia.My
Imports ValnoVia.Tests.ProgramFixture

''' <summary>
''' The Help menu and the bug report, against the stand-in server started on this machine with its
''' own store; the settings point the program at it.
''' </summary>
<Collection("Program")>
Public Class HelpTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test gets its own empty random
    ''' folder as the store, and the report and upload files it checks come only from its own
    ''' requests.
    ''' </summary>
    Private ReadOnly sStore As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)
    ''' <summary>
    ''' Kept so Dispose can stop whichever listener the test started, either from StartServer or
    ''' from StartReplying.
    ''' </summary>
    Private oServer As Net.HttpListener

    Private Sub StartServer(sNewest As String)
        oServer = BugServer.BugServer.Start(PointSettingsAtFreePort(), sStore, sNewest)
    End Sub

    ''' <summary>Points the settings at a free port on this machine and returns it.</summary>
    Private Shared Function PointSettingsAtFreePort() As Integer
        ' Port 0 lets the system choose a free loopback port. It is read and then released at
        ' once, so the server can bind that number.
        Dim oPort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oPort.Start()
        Dim iPort As Integer = CType(oPort.LocalEndpoint, Net.IPEndPoint).Port
        oPort.Stop()
        ' Writing through the string indexer sets the three settings the program reads for the bug
        ' report, the update check and the connection check, so every request stays on this
        ' machine.
        MySettings.Default("BugReportUrl") = "http://localhost:" & iPort & "/bug_report.php"
        MySettings.Default("UpdateUrl") = "http://localhost:" & iPort & "/update.php"
        MySettings.Default("PingHost") = "localhost"
        Return iPort
    End Function

    ''' <summary>A server that answers the requests in turn with the given replies.</summary>
    Private Sub StartReplying(ParamArray sReplies As String())
        ' Used instead of BugServer when a test needs exact reply texts, such as a failed upload.
        oServer = New Net.HttpListener
        oServer.Prefixes.Add("http://localhost:" & PointSettingsAtFreePort() & "/")
        oServer.Start()
        ' Copied to a local so the thread keeps the listener it started with, even if oServer is
        ' later replaced.
        Dim oListener As Net.HttpListener = oServer
        Dim oThread As New Threading.Thread(
            Sub()
                Try
                    ' Each reply answers one request, in order. After the last one, the thread
                    ' ends.
                    For Each sReply As String In sReplies
                        ' GetContext throws HttpListenerException once Dispose stops the listener,
                        ' and the empty catch then ends the thread quietly.
                        Dim oContext As Net.HttpListenerContext = oListener.GetContext()
                        ' The request body is read and discarded; its content is not checked,
                        ' because the reply is fixed.
                        oContext.Request.InputStream.CopyTo(IO.Stream.Null)
                        Dim aReply As Byte() = Text.Encoding.UTF8.GetBytes(sReply)
                        oContext.Response.OutputStream.Write(aReply, 0, aReply.Length)
                        oContext.Response.Close()
                    Next
                Catch ex As Net.HttpListenerException
                End Try
            End Sub) With {.IsBackground = True}
        ' A background thread, so one still waiting in GetContext does not keep the test process
        ' alive.
        oThread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Null-conditional, because tests that only fill in the report or open a dialog start no
        ' server.
        oServer?.Stop()
        ' Checks OpenForms first, because touching the default instance would create the form just
        ' to close it. The next test's FillReport then opens it again.
        Ui(Sub() If Application.OpenForms.OfType(Of ValnoVia.FrmBugRapport).Any Then MyProject.Forms.FrmBugRapport.Close())
    End Sub

    ''' <summary>Opens the bug report from the Help menu and fills it in.</summary>
    Private Shared Sub FillReport(sUser As String, sPassword As String, sProblem As String, bScreenshot As Boolean)
        Ui(Sub()
               ' The Help menu item shows the report form, and the fields are then set directly as
               ' a user would type them.
               MyProject.Forms.FrmMain.mnuHelpBug.PerformClick()
               With MyProject.Forms.FrmBugRapport
                   .txtUsername.Text = sUser
                   .mtbPassword.Text = sPassword
                   .txtEmail.Text = "tester@example.org"
                   .txtProblem.Text = sProblem
                   .chkScreenshot.Checked = bScreenshot
               End With
           End Sub)
    End Sub

    Private Shared Function Send() As String
        ' The send before has ended only when its box is closed and the button is enabled again.
        WaitFor(Function() MyProject.Forms.FrmBugRapport.btnSend.Enabled)
        ' CloseDialogOf starts the click with BeginInvoke, so the send runs while the test waits
        ' for its message box.
        Return CloseDialogOf(Sub() MyProject.Forms.FrmBugRapport.btnSend.PerformClick())
    End Function

    <Fact>
    Public Sub SendStoresReportAndScreenshotUnderTheRepliedBugId()
        ' With the screenshot box checked, the send posts the report and then uploads the image.
        ' In a fresh store the first report gets bug id 1, which names both stored files.
        StartServer("1.0")
        FillReport("reporter", "secret1", "Legend hides the chart", True)
        Assert.Contains("Your file has arrived", Send())
        ' After sending, the form's labels are still in Dutch, the language the fixture started
        ' with.
        Assert.Equal("Probleem omschrijving:", Ui(Function() MyProject.Forms.FrmBugRapport.Label1.Text))
        Assert.Equal(1, Ui(Function() MyProject.Forms.FrmBugRapport.iBugId))
        ' The stored password is the hash of the password followed by the username: "secret1" &
        ' "reporter".
        Assert.Equal(ValnoVia.GetSHA512Hash("secret1reporter"), MySettings.Default.DBG_pass)
        ' The store holds one line per field: user id, e-mail, the program's version string and
        ' the problem text.
        Assert.Equal({"uid=reporter", "e=tester@example.org", "v=" & ValnoVia.VersionX(True), "b=Legend hides the chart"}, IO.File.ReadAllLines(IO.Path.Combine(sStore, "report_1.txt")))
        ' Single requires exactly one uploaded image for bug 1 in the store.
        Dim aPng As Byte() = IO.File.ReadAllBytes(IO.Directory.GetFiles(sStore, "upload_1_mlv_1_*.png").Single)
        Assert.Equal({&H89, &H50, &H4E, &H47}, aPng.Take(4).Select(Function(b) CInt(b)))
    End Sub

    <Fact>
    Public Sub FailedScreenshotUploadIsShownAsFileError()
        ' The first reply carries the id, 7, which the form keeps. The second reply answers the
        ' upload with "File::" plus a message, which must be shown after "File Error: ".
        StartReplying("SuccesFull #7", "File::Could not store the file")
        FillReport("reporter", "secret1", "Legend hides the chart", True)
        Dim sShown As String = Send()
        Assert.Contains("File Error: Could not store the file", sShown)
        Assert.DoesNotContain("Your file has arrived", sShown)
        Assert.Equal(7, Ui(Function() MyProject.Forms.FrmBugRapport.iBugId))
    End Sub

    <Fact>
    Public Sub TestUserShowsWhetherTheServerKnowsTheUser()
        StartServer("1.0")
        FillReport("newuser", "secret2", "", False)
        ' Clicking twice with the same name must report the user new and then known, so the first
        ' request leaves the user on the server.
        Assert.Contains("User newuser is new", CloseDialogOf(Sub() MyProject.Forms.FrmBugRapport.btnTestup.PerformClick()))
        Assert.Contains("User newuser is known", CloseDialogOf(Sub() MyProject.Forms.FrmBugRapport.btnTestup.PerformClick()))
    End Sub

    <Fact>
    Public Sub SendShowsRefusedUserMissingUidAndNoConnection()
        StartServer("1.0")
        FillReport("someone", "secret3", "first report", False)
        ' The first send puts "someone" on the server with secret3; the later send with another
        ' password must then be refused.
        Send()
        Ui(Sub() MyProject.Forms.FrmBugRapport.mtbPassword.Text = "another")
        Ui(Sub() MyProject.Forms.FrmBugRapport.txtProblem.Text = "second report")
        Assert.Contains("refused", Send())
        ' A name made only of spaces counts as no user id at all.
        Ui(Sub() MyProject.Forms.FrmBugRapport.txtUsername.Text = "     ")
        Assert.Contains("Error: No user id given", Send())
        ' An unresolvable ping host makes the connection check fail. The single report file
        ' afterwards shows that only the first send reached the store.
        MySettings.Default("PingHost") = "nohost.invalid"
        Assert.Contains("No internet connection", Send())
        Assert.Single(IO.Directory.GetFiles(sStore, "report_*.txt"))
        ' Clearing the problem text lets Dispose close the form without the question that
        ' ClosingWithTypedTextAsksFirst expects.
        Ui(Sub() MyProject.Forms.FrmBugRapport.txtProblem.Text = "")
    End Sub

    <Fact>
    Public Sub TooShortUsernameIsAskedForAndNothingIsSent()
        StartServer("1.0")
        FillReport("abc", "secret4", "short name", False)
        ' A three-letter name is turned down before anything is sent, so the store stays empty.
        Assert.Contains("Please give a username", Send())
        Assert.Empty(IO.Directory.GetFiles(sStore, "report_*.txt"))
        Ui(Sub() MyProject.Forms.FrmBugRapport.txtProblem.Text = "")
    End Sub

    <Fact>
    Public Sub ClosingWithTypedTextAsksFirst()
        FillReport("closer", "secret5", "a long problem description", False)
        ' Answering "No" to the warning must keep the form open with its text.
        Assert.Contains("Inputed data will be removed", CloseDialogOf(Sub() MyProject.Forms.FrmBugRapport.Close(), "No"))
        Assert.True(Ui(Function() MyProject.Forms.FrmBugRapport.Visible))
        Ui(Sub() MyProject.Forms.FrmBugRapport.txtProblem.Text = "")
    End Sub

    <Fact>
    Public Sub AboutShowsProductVersionAndCopyright()
        Dim sText As String = CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuHelpAbout.PerformClick())
        Dim sExpected As String = Ui(Function() MyProject.Application.Info.ProductName & " " & ValnoVia.VersionX(True) & vbCrLf & MyProject.Application.Info.Copyright)
        Assert.Contains(sExpected, sText)
    End Sub

    <Fact>
    Public Sub HistoryShowsTheTextBesideTheProgram()
        ' History.txt is read from the program's folder, and its whole text must appear in the
        ' dialog.
        Dim sHistory As String = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ValnoVia.FrmMain).Assembly.Location), "History.txt"))
        Assert.Contains("version history", sHistory)
        Assert.Contains(sHistory, CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuHelpHistory.PerformClick()))
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesNewestWithThisVersion()
        Dim sThis As String = Ui(Function() ValnoVia.VersionX(True))
        StartServer("99.0.0.0")
        Assert.Contains("Version 99.0.0.0 is available", CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuHelpUpdate.PerformClick()))
        ' Each StartServer picks a new free port and repoints the settings. With this version as
        ' newest the program reports up to date; with the server stopped, the check shows a
        ' message instead.
        oServer.Stop()
        StartServer(sThis)
        Assert.Contains("is up to date", CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuHelpUpdate.PerformClick()))
        oServer.Stop()
        Assert.Contains("Could not check for an update", CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuHelpUpdate.PerformClick()))
    End Sub

    <Fact>
    Public Sub ConsoleMessagesGoToTheLogFile()
        Dim sMissing As String = IO.Path.Combine(sStore, "gone.csv")
        ' Opening a file that does not exist makes the program write a message to its log.
        OpenLog(sMissing)
        CloseGraphs()
        Dim sLog As String = Ui(Function() MyProject.Application.LogFile)
        ' FileShare.ReadWrite is needed because the program still holds the log open for writing.
        Using oReader As New IO.StreamReader(New IO.FileStream(sLog, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Dim sText As String = oReader.ReadToEnd
            Assert.Contains("started", sText)
            Assert.Contains("File '" & sMissing & "' does not exist anymore", sText)
        End Using
    End Sub
End Class

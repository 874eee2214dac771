' Collects a bug report and sends it with the user's credentials to the URL in
' My.Settings.BugReportUrl. The email, screenshot choice and username are stored in My.Settings,
' and the password is stored as the GetSHA512Hash result of the password followed by the username.
' The send path prompts for a missing username or password, saves the settings and checks the
' network with a ping. It then posts the report through Http_request and reads a bug id from the
' reply. If screenshots are chosen, it captures the screen and uploads the image as a second
' multipart request tagged with that id. The test button runs the same credential steps and shows
' the raw reply. Http_request keeps one cookie container for the form's lifetime and retries only
' requests that fail without any server response.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Net.NetworkInformation
Imports System.Security.Authentication

Public Class FrmBugRapport
    ''' <summary>
    ''' Shared by every Http_request call on this form, so cookies from earlier replies go out with
    ''' later requests.
    ''' </summary>
    Dim tempCookies As CookieContainer = New CookieContainer
    Dim oEncoding As UTF8Encoding = New UTF8Encoding
    ''' <summary>
    ''' Set after the first 200 reply so that tempCookies.Add at 375 runs once per form instance.
    ''' </summary>
    Dim bCookieSet As Boolean = False

    ''' <summary>
    ''' Only meaningful during an Http_request call, which clears it at entry and again before
    ''' returning.
    ''' </summary>
    Dim bTimeOut As Boolean = False
    Dim form_valid As Boolean
    Public iBugId As Long = 0

    Private Function UnixTimeStamp() As Integer
        ' TotalSeconds is a Double and is narrowed to Integer by rounding on return.
        Return (DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds
    End Function

    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim bAlertError As Boolean

        With My.Settings
            While txtUsername.TextLength < 5
                ' The answer is taken and checked again. The empty string from Cancel ends the
                ' click.
                Dim sUserInput As String = InputBox("Please give a username with minimal 5 and maximal 50 characters", "Username error", txtUsername.Text)
                If sUserInput = "" Then Return
                txtUsername.Text = sUserInput
            End While

            If .DBG_mail <> txtEmail.Text Then
                .DBG_mail = txtEmail.Text
            End If

            If .DBG_optss <> chkScreenshot.Checked Then
                .DBG_optss = chkScreenshot.Checked
            End If

            ' The stored hash belongs to the stored username, so a changed username asks for the
            ' password again.
            If .DBG_uname <> txtUsername.Text And .DBG_pass = mtbPassword.Text Then mtbPassword.Text = ""
            ' Settings for email and screenshot are already written at this point, so a Cancel
            ' here keeps them but leaves username and password unsaved.
            While mtbPassword.TextLength < 6
                Dim sPassInput As String = InputBox("Please give a password with minimal 6 and maximal 50 characters", "Password error", mtbPassword.Text)
                If sPassInput = "" Then Return
                mtbPassword.Text = sPassInput
            End While

            ' Load puts the stored hash in the password box, so an untouched box equals DBG_pass
            ' and isn't hashed a second time. Only newly typed text differs and gets hashed. The
            ' hash uses the new username, which is saved just after.
            If .DBG_pass <> mtbPassword.Text Then
                .DBG_pass = GetSHA512Hash(mtbPassword.Text & txtUsername.Text)
            End If

            If .DBG_uname <> txtUsername.Text Then
                .DBG_uname = txtUsername.Text
            End If
        End With

        ' Controls are disabled while the synchronous requests run. Because the Catch takes every
        ' exception, the re-enabling at 132 always runs.
        btnSend.Enabled = False
        txtEmail.Enabled = False
        txtProblem.Enabled = False
        mtbPassword.Enabled = False
        btnTestup.Enabled = False
        bAlertError = True

        Try
            If Not CheckConnection() Then
                Throw New Exception("No internet connection")
            End If

            ' This base part is reused for the screenshot upload at 100, so both requests carry
            ' the same version and credentials.
            Dim sParameters = "p=22&v=" & VersionX(True) & _
                              "&uid=" & Uri.EscapeDataString(txtUsername.Text) & _
                              "&pw=" & Uri.EscapeDataString(My.Settings.DBG_pass)


            ' bUseForm True sends the fields as a urlencoded POST body. The email field is left
            ' out when no email is stored.
            Dim sResponse = Http_request(My.Settings.BugReportUrl, sParameters & _
                              IIf(My.Settings.DBG_mail <> "", "&e=" & Uri.EscapeDataString(My.Settings.DBG_mail), "") & _
                              "&b=" & Uri.EscapeDataString(txtProblem.Text), True)

            Dim sReply As String = ""

            ' The reply must contain this exact text; an "Err: " result from Http_request falls
            ' through to the "Return: " branch.
            If sResponse.LastIndexOf("SuccesFull") > -1 Then

                ' bAlertError False selects the Information icon. Every other outcome keeps it True
                ' and shows Exclamation.
                bAlertError = False
                sReply = "Your feedback is saved and will be looked at in the near future."

                txtProblem.Text = ""
                ' The id is everything after the last "#": a reply ending "SuccesFull #42" gives
                ' 42. Without a "#", LastIndexOf gives -1, so the whole reply reaches CInt, which
                ' throws. The Catch then shows its message after the problem text has been
                ' cleared.
                iBugId = CInt(sResponse.Substring(sResponse.LastIndexOf("#") + 1))
                If chkScreenshot.Checked And iBugId > 0 Then
                    ' The form is minimized during the capture and restored after it.
                    Me.WindowState = FormWindowState.Minimized

                    Dim sScreenshot = TakeScreenShot()

                    ' When TakeScreenShot fails it returns "", so SFileName is "" and
                    ' Http_request, seeing an empty file path, sends a plain urlencoded POST
                    ' instead of a multipart upload.
                    Dim SFileName = sScreenshot.Substring(sScreenshot.LastIndexOf("\") + 1)

                    Me.WindowState = FormWindowState.Normal

                    sResponse = Http_request(My.Settings.BugReportUrl, _
                                  sParameters & "&bid=" & iBugId & "&f=" & SFileName, True, sScreenshot)

                    ' "File::" starts a file error, which also holds "File:".
                    If sResponse.LastIndexOf("File:") > -1 And sResponse.LastIndexOf("File::") = -1 Then
                        sReply = "Your file has arrived"
                    ElseIf sResponse.LastIndexOf("::") > 0 Then
                        If sResponse.LastIndexOf("File") = 0 Then
                            sReply = "File Error: " & sResponse.Replace("File::", "")
                        ElseIf sResponse.LastIndexOf("SQL") = 0 Then
                            sReply = "SQL Error: " & sResponse.Replace("SQL::", "")
                        Else
                            sReply = "Other Error: " & sResponse.Replace("Err::", "")
                        End If
                    Else
                        ' A reply that matches none of the known forms becomes the exception
                        ' message shown by the Catch below.
                        Throw New Exception(sResponse)
                    End If
                End If
            Else
                If sResponse.LastIndexOf("NoUid") > -1 Then
                    sReply = "Error: No user id given"
                Else
                    sReply = "Return: " & sResponse '---to handle when something no yet known goes wrong, even if we do the best to cover all possibilities
                End If
            End If
            ' Debug.WriteLine is only compiled into debug builds.
            Debug.WriteLine(sResponse)
            MsgBox(sReply, IIf(bAlertError, MsgBoxStyle.Exclamation, MsgBoxStyle.Information), "Bug Rapport")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Bug Rapport")
        End Try

        btnSend.Enabled = True
        txtEmail.Enabled = True
        txtProblem.Enabled = True
        mtbPassword.Enabled = True
        btnTestup.Enabled = True
        bAlertError = False
    End Sub

    Private Sub FrmBugRapport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A successful send clears txtProblem at 89, so closing after it asks nothing.
        If txtProblem.Text.Length > 10 Then
            If MsgBox("Inputed data will be removed, continu?", MsgBoxStyle.Question + vbYesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the full path of the saved PNG, or "" if any step of the capture or save throws.
    ''' </summary>
    Private Function TakeScreenShot() As String
        Dim sNewName As String

        Try
            ' The bitmap takes the place and size of the working area of the screen that holds this
            ' form.
            Dim bounds = System.Windows.Forms.Screen.FromHandle(Me.Handle).WorkingArea


            Using bmp As New Bitmap(bounds.Width, bounds.Height)
                ' Only the stored DPI changes; the pixel size stays that of the working area.
                bmp.SetResolution(300, 300)

                Using g As Graphics = Graphics.FromImage(bmp)
                    ' Copies the screen rectangle starting at the working area's corner into the
                    ' bitmap's origin.
                    g.CopyFromScreen(bounds.Location, New Point(0, 0), bounds.Size)
                End Using

                ' The bug id and Unix seconds keep names unique per report and capture, for
                ' example bug 42 gives mlv_42_<seconds>.png in the user's application data folder.
                sNewName = Application.UserAppDataPath & "\mlv_" & iBugId & "_" & UnixTimeStamp & ".png"
                ' The returned name keeps the backslashes, which BtnSend_Click relies on when it
                ' cuts the file name after the last "\".
                bmp.Save(sNewName.Replace("\"c, IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Png)
            End Using
        Catch ex As Exception
            sNewName = ""
        End Try

        Return sNewName
    End Function

    Private Sub FrmBugRapport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With My.Settings
            txtEmail.Text = .DBG_mail
            chkScreenshot.Checked = .DBG_optss
            ' The box receives the stored hash, not a typed password, which is what the
            ' comparisons at 50 and 207 depend on.
            mtbPassword.Text = .DBG_pass
            txtUsername.Text = .DBG_uname
        End With
    End Sub

    Private Sub BtnTestup_Click(sender As Object, e As EventArgs) Handles btnTestup.Click
        With My.Settings
            ' The answer is stored here. Cancel returns an empty string, which ends the click.
            While txtUsername.TextLength < 5
                ' The same credential steps as BtnSend_Click run here, so a test also saves the
                ' settings before any request.
                Dim sUserInput As String = InputBox("Please give a username with minimal 5 and maximal 50 characters", "Username error", txtUsername.Text)
                If sUserInput = "" Then Return
                txtUsername.Text = sUserInput
            End While

            If .DBG_mail <> txtEmail.Text Then
                .DBG_mail = txtEmail.Text
            End If

            If .DBG_optss <> chkScreenshot.Checked Then
                .DBG_optss = chkScreenshot.Checked
            End If

            If .DBG_uname <> txtUsername.Text And .DBG_pass = mtbPassword.Text Then mtbPassword.Text = ""
            While mtbPassword.TextLength < 6
                Dim sPassInput As String = InputBox("Please give a password with minimal 6 and maximal 512 characters", "Password error", mtbPassword.Text)
                If sPassInput = "" Then Return
                mtbPassword.Text = sPassInput
            End While

            If .DBG_pass <> mtbPassword.Text Then
                .DBG_pass = GetSHA512Hash(mtbPassword.Text & txtUsername.Text)
            End If

            If .DBG_uname <> txtUsername.Text Then
                .DBG_uname = txtUsername.Text
            End If
        End With

        Try
            If Not CheckConnection() Then
                Throw New Exception("No internet connection")
            End If

            ' Unlike the send path, the email goes into the base parameters and no "b" field is
            ' sent, so the server gets credentials only.
            Dim sParameters = "p=22&v=" & VersionX(True) & _
                              "&uid=" & Uri.EscapeDataString(txtUsername.Text) & _
                              "&pw=" & Uri.EscapeDataString(My.Settings.DBG_pass) & _
                              IIf(My.Settings.DBG_mail <> "", "&e=" & Uri.EscapeDataString(My.Settings.DBG_mail), "")

            ' The raw reply, including any "Err: " text from Http_request, is shown unparsed.
            Dim sResponse = Http_request(My.Settings.BugReportUrl, sParameters, True)
            MsgBox(sResponse, MsgBoxStyle.Information, "Bug Rapport: User test")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Bug Rapport: User test")
        End Try
    End Sub

    Private Function CheckConnection() As Boolean
        ' When Windows reports no network, no ping is sent. Any exception from Send counts as no
        ' connection.
        If My.Computer.Network.IsAvailable Then
            Using pinger As Ping = New Ping()
                Dim reply As PingReply

                Try
                    reply = pinger.Send(My.Settings.PingHost)

                    If reply.Status = IPStatus.Success Then
                        Return True
                    Else
                        Return False
                    End If
                Catch
                    Return False
                End Try
            End Using
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the reply body, an "Err: " or "SSL ERROR" text, a timeout message, or "". The
    ''' parameter named Uri hides the System.Uri type inside this function, hence the full name at
    ''' 322.
    ''' </summary>
    Private Function Http_request(ByVal Uri As String, Optional ByVal sParameters As String = "", Optional ByVal bUseForm As Boolean = False, Optional ByRef sFile As String = "") As String

        ' Only a GET without a file gets its parameters in the query. If the URL already holds "?"
        ' after its first character they are joined with "&", otherwise "?" is added.
        If Not bUseForm And sParameters <> "" And sFile.Length = 0 Then
            Uri &= IIf(Uri.LastIndexOf("?") > 0, "&", "?") & sParameters
        End If

        Dim sResultBody As String = ""

        Dim iTry As Short = 1
        bTimeOut = False

        ' iTry starts at 1 and grows only at 418, so Until iTry = 4 allows at most three attempts.
        ' Every other path leaves by Exit Do after one attempt.
        Do
            Try
                Dim httpReq As HttpWebRequest = WebRequest.Create(Uri)

                With httpReq
                    ' Milliseconds. The connection lease is 5000 ms longer than the timeout and
                    ' the idle limit equals it.
                    .Timeout = 15000
                    .ServicePoint.ConnectionLeaseTimeout = .Timeout + 5000
                    .ServicePoint.MaxIdleTime = .Timeout

                    'Add the CookieContainer to the request
                    .CookieContainer = tempCookies

                    'Setting the User Agent
                    .UserAgent = "Mozilla/5.0 (Windows; U; " & Environment.OSVersion.ToString & "; ru; rv:1.9.2.3)"
                    .Accept = "text/plain, text/html"
                    .ProtocolVersion = HttpVersion.Version11

                    .AllowAutoRedirect = True
                    ' Each request opens its own connection.
                    .KeepAlive = False

                    If sFile.Length = 0 Then

                        Dim b() As Byte = oEncoding.GetBytes(sParameters)
                        .ContentLength = b.Length
                        .ContentType = "application/x-www-form-urlencoded"

                        .Method = "GET"
                        If bUseForm Then
                            .Method = "POST"
                            Using PostStream As Stream = httpReq.GetRequestStream
                                PostStream.Write(b, 0, b.Length)
                            End Using
                        End If
                    Else

                        Dim sHeaderTemplate As String = ""
                        ' The boundary is built from the current tick count in hex, so it differs
                        ' between calls.
                        Dim sBoundary As String = "----------------------------" & Date.Now.Ticks.ToString("x")

                        .ContentType = "multipart/form-data; boundary=" & sBoundary
                        .Method = "POST"
                        .Credentials = System.Net.CredentialCache.DefaultCredentials

                        Using MimeStream As New MemoryStream

                            ' Reused after each field part, so every part ends with a newline and
                            ' the next boundary. The body therefore opens with a newline before
                            ' the first boundary.
                            Dim Line As Byte() = oEncoding.GetBytes(Environment.NewLine & "--" & sBoundary & Environment.NewLine)
                            MimeStream.Write(Line, 0, Line.Length)

                            Dim nvColl As New Specialized.NameValueCollection

                            ' Each pair must contain "=". Without one, sKeyPair(1) throws and the
                            ' general Catch returns "Err: " plus the message. A repeated key is
                            ' sent once, with its values joined by commas by NameValueCollection.
                            ' The escaped values go into the form unescaped.
                            Dim aParameters As String() = sParameters.Split("&")
                            For i As Integer = 0 To aParameters.Length - 1
                                Dim sKeyPair As String() = aParameters(i).Split("=")
                                nvColl.Add(sKeyPair(0), System.Uri.UnescapeDataString(sKeyPair(1)))
                            Next

                            ' Field values are written as text parts in the order of the
                            ' collection's keys.
                            Dim sLinkTemplate As String = "Content-Disposition: form-data; name=""{0}""" + Environment.NewLine + Environment.NewLine + "{1}"

                            For Each sKey As String In nvColl.Keys
                                Dim sData As String = String.Format(sLinkTemplate, sKey, nvColl(sKey))
                                Dim bData As Byte() = oEncoding.GetBytes(sData)
                                MimeStream.Write(bData, 0, bData.Length)
                                MimeStream.Write(Line, 0, Line.Length)
                            Next


                            ' A missing file leaves only the field parts, still sent as multipart.
                            If System.IO.File.Exists(sFile) Then

                                sHeaderTemplate = "Content-Disposition: form-data; name=""{0}""; filename=""{1}""" + Environment.NewLine + "Content-Type: application/octet-stream" + Environment.NewLine + Environment.NewLine

                                ' The file part is always named "upfile", with the file name cut
                                ' after the last backslash.
                                Dim cHeader As Byte() = oEncoding.GetBytes(String.Format(sHeaderTemplate, "upfile", sFile.Substring(sFile.LastIndexOf("\") + 1)))
                                MimeStream.Write(cHeader, 0, cHeader.Length)

                                Using FileStrm As New FileStream(sFile, FileMode.Open, FileAccess.Read)
                                    ' A VB array bound of 1024 gives 1025 bytes. Each Read fills
                                    ' up to that and only bytesRead bytes are copied.
                                    Dim buffer As Byte() = New Byte(1024) {}
                                    Dim bytesRead As Long = FileStrm.Read(buffer, 0, buffer.Length)
                                    While bytesRead <> 0
                                        MimeStream.Write(buffer, 0, bytesRead)
                                        bytesRead = FileStrm.Read(buffer, 0, buffer.Length)
                                    End While
                                End Using
                            End If

                            ' The closing boundary ends with "--", marking the last part.
                            Line = oEncoding.GetBytes(Environment.NewLine & "--" & sBoundary & "--" & Environment.NewLine)
                            MimeStream.Write(Line, 0, Line.Length)

                            ' ContentLength must be set before GetRequestStream is opened, so the
                            ' whole body is built in memory first.
                            .ContentLength = MimeStream.Length

                            Using PostStream As Stream = httpReq.GetRequestStream

                                MimeStream.Position = 0

                                ' The array is one byte longer than the stream, but only
                                ' MimeStream.Length bytes are read and written.
                                Dim PostData As Byte() = New Byte(MimeStream.Length) {}
                                MimeStream.Read(PostData, 0, MimeStream.Length)
                                PostStream.Write(PostData, 0, MimeStream.Length)
                            End Using
                        End Using

                    End If
                End With

                'Getting the Response
                Using objResponse As HttpWebResponse = httpReq.GetResponse()

                    ' GetResponse throws a WebException for error statuses, so this Else only sees
                    ' non-200 codes returned without an exception. Those give an empty result and
                    ' a message box.
                    If objResponse.StatusCode = HttpStatusCode.OK Then
                        If Not bCookieSet Then
                            tempCookies.Add(objResponse.Cookies)
                            bCookieSet = True
                        End If

                        Using SRresponse As New StreamReader(objResponse.GetResponseStream())
                            sResultBody = SRresponse.ReadToEnd()
                        End Using
                    Else
                        sResultBody = ""
                        MsgBox("HTTP_ERROR_CODE::" & objResponse.StatusCode & "::" & objResponse.StatusDescription, MsgBoxStyle.Exclamation + vbOKOnly, "HTTP_REQUEST::Err")

                    End If

                End Using
                Exit Do

            Catch ex As IOException
                sResultBody = "Err: " & ex.Message
                Exit Do

            Catch ex As System.Security.SecurityException
                ' The result keeps whatever it held, "" or a timeout message from an earlier
                ' attempt.
                Exit Do

            Catch ex As WebException

                'Handle response errors
                If ex.Response IsNot Nothing Then
                    ' The error body becomes the result. The call ends after this attempt.
                    If ex.Response.ContentLength <> 0 Then

                        Using errStream As Stream = ex.Response.GetResponseStream()
                            Using SRresponse As New StreamReader(errStream)
                                sResultBody = SRresponse.ReadToEnd()
                            End Using
                        End Using
                    End If
                    Exit Do

                Else 'No response error, may be a timeout
                    ' Only a timeout stores a message. Other failures without a response, such as
                    ' a refused connection, retry with the result unchanged. After three failures
                    ' the result is the last timeout message or "".
                    If ex.Status = WebExceptionStatus.Timeout Then
                        bTimeOut = True
                        sResultBody = ex.Message
                    End If
                    iTry += 1S
                End If

            Catch ex As AuthenticationException
                MsgBox(ex.Message, MsgBoxStyle.Exclamation + vbOKOnly, "HTTP_REQUEST::AUTH Err")
                ' Callers see this fixed text, which matches none of the reply forms they look
                ' for.
                sResultBody = "SSL ERROR"
                Exit Do

            Catch ex As Exception
                sResultBody = "Err: " & ex.Message
                Exit Do

            Finally

            End Try
        Loop Until iTry = 4 '##Max 3 tries

        ' Cleared on every exit from the loop, so the flag never stays True after the call.
        bTimeOut = False

        Return sResultBody

    End Function

End Class

Imports System
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.IO
Imports System.Text
Imports System.Security

Public Class frmBugRapport
    Private tempCookies As New CookieContainer()
    Private encoding As New UTF8Encoding()
    Private bCookieSet As Boolean = False
    Private bTimeOut As Boolean = False
    Private form_valid As Boolean

    Public iBugId As Long = 0

    Private Function UnixTimeStamp() As Integer
        Return (System.DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds
    End Function

    ''' <summary>
    ''' Checks the username and password, stores any changed entries in My.Settings, locks the
    ''' inputs, posts the report and, if asked, a screenshot, then shows the reply. Cancelling
    ''' either InputBox returns before anything is saved or sent.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Dim bAlertError As Boolean

        With My.Settings
            ' The loop repeats until the name has at least 5 characters. InputBox returns "" on
            ' Cancel, which ends the whole click.
            While Me.txtUsername.TextLength < 5
                Dim sUserInput As String = InputBox("Please give a username with minimal 5 and maximal 50 characters", "Username error", Me.txtUsername.Text)
                If sUserInput = "" Then Return
                Me.txtUsername.Text = sUserInput
            End While
            ' Each setting is written only when it differs from the control, so an unchanged form
            ' leaves My.Settings untouched.
            If .DBG_mail <> Me.txtEmail.Text Then .DBG_mail = Me.txtEmail.Text
            If .DBG_optss <> Me.chkScreenshot.Checked Then .DBG_optss = Me.chkScreenshot.Checked
            ' The stored hash belongs to the stored username, so a changed username asks for the
            ' password again.
            If .DBG_uname <> Me.txtUsername.Text And .DBG_pass = Me.mtbPassword.Text Then Me.mtbPassword.Text = ""
            While Me.mtbPassword.TextLength < 6
                Dim sPassInput As String = InputBox("Please give a password with minimal 6 and maximal 50 characters", "Password error", Me.mtbPassword.Text)
                If sPassInput = "" Then Return
                Me.mtbPassword.Text = sPassInput
            End While
            ' After load the box holds the stored hash, so equal text means the password was not
            ' retyped. New text is hashed with the username appended and only that hash is kept.
            ' This runs before the username is saved below, so the check above still compares
            ' against the old name.
            If .DBG_pass <> Me.mtbPassword.Text Then .DBG_pass = GetSHA512Hash(Me.mtbPassword.Text & Me.txtUsername.Text)
            If .DBG_uname <> Me.txtUsername.Text Then .DBG_uname = Me.txtUsername.Text
        End With

        ' The inputs stay locked until the request and any upload have finished and the reply box
        ' is closed.
        Me.btnSend.Enabled = False
        Me.txtEmail.Enabled = False
        Me.txtProblem.Enabled = False
        Me.mtbPassword.Enabled = False
        Me.btnTestup.Enabled = False
        ' Starts as True so every reply except a successful insert is shown with the exclamation
        ' icon.
        bAlertError = True
        Try
            If Not CheckConnection() Then Throw New Exception("No internet connection")

            'insert bug & get bug_id
            Dim sParameters As String = "p=22&v=" & VersionX(True)
            sParameters &= "&uid=" & Uri.EscapeDataString(Me.txtUsername.Text) & "&pw=" & Uri.EscapeDataString(My.Settings.DBG_pass)
            Dim sResponse As String
            Dim sReply As String
            ' Sent as a POSTed form. The e field is added only when an email is stored, and b
            ' carries the problem text.
            sResponse = http_request("https://www.support.example/bug_report.php", sParameters & IIf(My.Settings.DBG_mail <> "", "&e=" & Uri.EscapeDataString(My.Settings.DBG_mail), "") & "&b=" & Uri.EscapeDataString(Me.txtProblem.Text), True)
            If sResponse.LastIndexOf("SuccesFull") > -1 Then
                bAlertError = False
                sReply = "Your feedback is saved and will be looked at in the near future."
                Me.txtProblem.Text = ""
                ' The bug id is the text after the last "#". For example, "SuccesFull #42" gives
                ' 42. Non-numeric text makes CInt throw, and the catch below shows that message.
                iBugId = CInt(sResponse.Substring(sResponse.LastIndexOf("#") + 1))
                If Me.chkScreenshot.Checked And iBugId > 0 Then
                    'upload screenshot
                    Me.WindowState = FormWindowState.Minimized
                    Dim sfFile As String
                    ' An empty name means the capture failed. http_request then sends the fields
                    ' as a plain form without a file.
                    sfFile = TakeScreenShot()
                    Dim sFileNoPath As String = sfFile.Substring(sfFile.LastIndexOf("\") + 1)
                    Me.WindowState = FormWindowState.Normal
                    ' The fields go as multipart parts: the shared fields plus bid and f, the file
                    ' name without its folder. The image itself goes as the upfile part.
                    sResponse = http_request("https://www.support.example/bug_report.php", $"{sParameters}&bid={iBugId}&f={Uri.EscapeDataString(sFileNoPath)}", True, sfFile)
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
                        ' Any other upload reply goes to the catch so it is shown as an error
                        ' message.
                        Throw New Exception(sResponse)
                    End If
                End If
            ElseIf sResponse.LastIndexOf("NoUid") > -1 Then
                sReply = "Error: No user id given"
            Else
                sReply = "Return: " & sResponse
            End If
            Diagnostics.Debug.WriteLine(sResponse)
            MsgBox(sReply, IIf(bAlertError, MsgBoxStyle.Exclamation, MsgBoxStyle.Information), "Bug Rapport")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Bug Rapport")
        End Try
        ' This runs after both success and a caught failure, because the Try catches every
        ' exception.
        Me.btnSend.Enabled = True
        Me.txtEmail.Enabled = True
        Me.txtProblem.Enabled = True
        Me.mtbPassword.Enabled = True
        Me.btnTestup.Enabled = True
        bAlertError = False

    End Sub

    ''' <summary>
    ''' Asks before closing once more than 10 characters of problem text exist. Answering No cancels
    ''' the close, since 1 converts to True.
    ''' </summary>
    Private Sub frmBugRapport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'check if something has been typed inside 'buid rapport' and ask what to do if typed
        If Me.txtProblem.Text.Length > 10 Then
            If MsgBox("Inputed data will be removed, continu?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then e.Cancel = 1
        End If
    End Sub

    ''' <summary>
    ''' Captures the working area, which excludes the taskbar, of the screen showing this form. It
    ''' saves it as a PNG named mlv_&lt;bug id&gt;_&lt;unix seconds&gt;.png in the user's
    ''' application data folder. Any exception makes it return "".
    ''' </summary>
    Private Function TakeScreenShot() As String
        Try
            'Obtains the boundary of the visible (unhidden) taskbars of this form
            Dim result As System.Drawing.Rectangle = System.Windows.Forms.Screen.FromHandle(Me.Handle).WorkingArea

            'Creates the bitmap depending on the working area size
            Using bmp As New Bitmap(result.Width, result.Height)
                'Resolutionis set
                bmp.SetResolution(300, 300)

                'Graphics object is created according to the desktop working area
                Using grfx As Graphics = Graphics.FromImage(bmp)

                    'Stores screenshot of desktop working area
                    grfx.CopyFromScreen(result.Location, New System.Drawing.Point(0, 0), result.Size)
                End Using
                'Saves screenshot
                Dim sFileName As String = Application.UserAppDataPath & "\mlv_" & iBugId & "_" & UnixTimeStamp() & ".png"
                bmp.Save(sFileName, Imaging.ImageFormat.Png)
                Return sFileName
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The password box receives the stored hash, not a password. The send and test handlers rely
    ''' on this to tell an untouched password from a new one.
    ''' </summary>
    Private Sub frmBugRapport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With My.Settings
            Me.txtEmail.Text = .DBG_mail
            Me.chkScreenshot.Checked = .DBG_optss
            Me.mtbPassword.Text = .DBG_pass
            Me.txtUsername.Text = .DBG_uname
        End With

    End Sub

    ''' <summary>
    ''' Runs the same validation and settings steps as sending. It then posts only the identity and
    ''' email fields, without b, and shows the server's raw reply.
    ''' </summary>
    Private Sub btnTestup_Click(sender As Object, e As EventArgs) Handles btnTestup.Click
        With My.Settings
            While Me.txtUsername.TextLength < 5
                Dim sUserInput As String = InputBox("Please give a username with minimal 5 and maximal 50 characters", "Username error", Me.txtUsername.Text)
                If sUserInput = "" Then Return
                Me.txtUsername.Text = sUserInput
            End While
            If .DBG_mail <> Me.txtEmail.Text Then .DBG_mail = Me.txtEmail.Text
            If .DBG_optss <> Me.chkScreenshot.Checked Then .DBG_optss = Me.chkScreenshot.Checked
            If .DBG_uname <> Me.txtUsername.Text And .DBG_pass = Me.mtbPassword.Text Then Me.mtbPassword.Text = ""
            While Me.mtbPassword.TextLength < 6
                Dim sPassInput As String = InputBox("Please give a password with minimal 6 and maximal 512 characters", "Password error", Me.mtbPassword.Text)
                If sPassInput = "" Then Return
                Me.mtbPassword.Text = sPassInput
            End While
            If .DBG_pass <> Me.mtbPassword.Text Then .DBG_pass = GetSHA512Hash(Me.mtbPassword.Text & Me.txtUsername.Text)
            If .DBG_uname <> Me.txtUsername.Text Then .DBG_uname = Me.txtUsername.Text
        End With
        Try
            If Not CheckConnection() Then Throw New Exception("No internet connection")

            Dim sParameters As String = "p=22&v=" & VersionX(True)
            sParameters &= "&uid=" & Uri.EscapeDataString(Me.txtUsername.Text) & "&pw=" & Uri.EscapeDataString(My.Settings.DBG_pass)
            sParameters &= IIf(My.Settings.DBG_mail <> "", "&e=" & Uri.EscapeDataString(My.Settings.DBG_mail), "")
            Dim sResponse As String = http_request("https://www.support.example/bug_report.php", sParameters, True)
            MsgBox(sResponse, MsgBoxStyle.Information, "Bug Rapport: User test")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Bug Rapport: User test")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a network adapter is available and one ping to the fixed host
    ''' succeeds. A ping exception counts as offline.
    ''' </summary>
    Private Function CheckConnection() As Boolean
        If My.Computer.Network.IsAvailable Then
            Using ping As New Ping
                Dim pingReply As PingReply
                Try
                    pingReply = ping.Send("ping.example")
                    If pingReply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                        Return True
                    Else
                        Return False
                    End If
                Catch
                    Return False
                End Try
            End Using
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends a GET, a URL-encoded POST (bUseForm) or a multipart POST (non-empty sFile) and returns
    ''' the response body or an error text. Timeouts are retried, and cookies are kept across calls
    ''' in tempCookies.
    ''' </summary>
    Private Function http_request(Uri As String,
                                  Optional sParameters As String = "",
                                  Optional bUseForm As Boolean = False,
                                  Optional ByRef sFile As String = "") As String

        ' For GET calls the parameters go into the URL. "&" is used when a "?" already appears
        ' past the first character. For example, "x?a=1" plus "b=2" gives "x?a=1&b=2".
        If Not bUseForm And sParameters <> "" And sFile.Length = 0 Then Uri = Uri & IIf(Uri.LastIndexOf("?") > 0, "&", "?") & sParameters
        http_request = ""
        ' Counts attempts and grows only on a timeout. The loop stops when it reaches 4, so at
        ' most three attempts are made.
        Dim nCount As Short = 1

        bTimeOut = False
        ' The loop is endless on purpose. Every outcome except a timeout leaves through Exit
        ' While.
        While 1
            Try
                Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(Uri)
                With request
                    'send request
                    .Timeout = 15000
                    ' These are derived from the 15000 ms timeout: a 20 s connection lease and a
                    ' 15 s idle limit.
                    .ServicePoint.ConnectionLeaseTimeout = .Timeout + 5000
                    .ServicePoint.MaxIdleTime = .Timeout
                    .CookieContainer = tempCookies
                    .UserAgent = "Mozilla/5.0 (Windows; U; " & Environment.OSVersion.ToString & "; ru; rv:1.9.2.3)"
                    .Accept = "text/plain, text/html"
                    .ProtocolVersion = HttpVersion.Version11
                    .AllowAutoRedirect = True
                    .KeepAlive = False
                    ' The URL-encoded body is written only for POST. For GET the parameters
                    ' already went into the URL.
                    If sFile.Length = 0 Then
                        'write post data
                        Dim parameterBytes As Byte() = encoding.GetBytes(sParameters)

                        .ContentLength = parameterBytes.Length
                        .ContentType = "application/x-www-form-urlencoded"

                        .Method = "GET" 'Get content
                        If bUseForm Then
                            .Method = "POST" 'Post content
                            Using stream As Stream = request.GetRequestStream()
                                stream.Write(parameterBytes, 0, parameterBytes.Length)
                            End Using
                        End If
                    Else
                        ' The boundary comes from the current tick count in hex, which makes a
                        ' clash with the content unlikely.
                        Dim boundary As String = ""
                        boundary = "----------------------------" + DateTime.Now.Ticks.ToString("x")
                        .ContentType = "multipart/form-data; boundary=" + boundary
                        .Method = "POST" 'Post content

                        .Credentials = System.Net.CredentialCache.DefaultCredentials

                        ' The whole body is built in memory first, so its length is known and set
                        ' as ContentLength before the request stream opens.
                        Using requestStream As Stream = New MemoryStream()
                            Dim boundaryBytes As Byte() = encoding.GetBytes(Environment.NewLine & "--" + boundary & Environment.NewLine)
                            requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)

                            Dim nvc As New System.Collections.Specialized.NameValueCollection
                            ' Each "name=value" pair is unescaped, because multipart parts carry
                            ' raw text. Repeated names merge into one comma-joined value in the
                            ' NameValueCollection.
                            Dim arrParameters As String() = sParameters.Split("&")
                            For i As Integer = 0 To arrParameters.Length - 1
                                Dim arrSubParameters As String() = arrParameters(i).Split("=")
                                nvc.Add(arrSubParameters(0), System.Uri.UnescapeDataString(arrSubParameters(1)))
                            Next

                            Dim formdataTemplate As String = "Content-Disposition: form-data; name=""{0}""" & Environment.NewLine & Environment.NewLine & "{1}"

                            For Each key As String In nvc.Keys
                                Dim formitem As String = String.Format(formdataTemplate, key, nvc(key))
                                Dim formitembytes As Byte() = encoding.GetBytes(formitem)
                                requestStream.Write(formitembytes, 0, formitembytes.Length)
                                ' Every part is followed by a boundary line, so the next part or
                                ' the file header starts cleanly.
                                requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)
                            Next
                            ' When the file is missing, only the field parts are sent.
                            If File.Exists(sFile) Then
                                Dim headerTemplate As String = "Content-Disposition: form-data; name=""{0}""; filename=""{1}""" & Environment.NewLine & "Content-Type: application/octet-stream" & Environment.NewLine & Environment.NewLine
                                Dim header As String = String.Format(headerTemplate, "upfile", sFile.Substring(sFile.LastIndexOf("\") + 1))
                                Dim headerbytes As Byte() = encoding.GetBytes(header)
                                requestStream.Write(headerbytes, 0, headerbytes.Length)

                                Using fileStream As New FileStream(sFile, FileMode.Open, FileAccess.Read)
                                    Dim buffer As Byte() = New Byte(1024) {}

                                    Dim bytesRead As Int64 = fileStream.Read(buffer, 0, buffer.Length)

                                    ' The file is copied in buffer-sized chunks until Read returns
                                    ' 0 at end of file.
                                    While (bytesRead <> 0)
                                        requestStream.Write(buffer, 0, bytesRead)
                                        bytesRead = fileStream.Read(buffer, 0, buffer.Length)
                                    End While
                                End Using
                            End If

                            ' The closing boundary ends with "--", which marks the last part.
                            boundaryBytes = encoding.GetBytes(Environment.NewLine & "--" + boundary + "--" + Environment.NewLine)
                            requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)

                            .ContentLength = requestStream.Length

                            Using requestStream2 As Stream = request.GetRequestStream()
                                ' The memory stream is rewound, read whole into a buffer and
                                ' written to the real request stream.
                                requestStream.Position = 0
                                Dim tempBuffer As Byte() = New Byte(CInt(requestStream.Length)) {}

                                requestStream.Read(tempBuffer, 0, requestStream.Length)

                                requestStream2.Write(tempBuffer, 0, requestStream.Length)
                            End Using
                        End Using
                    End If
                End With

                'get result & decode using encoding
                Using response As HttpWebResponse = request.GetResponse
                    ' HttpWebRequest raises WebException for error statuses, so this branch
                    ' handles other non-OK codes. It returns "" after showing the code.
                    If response.StatusCode = System.Net.HttpStatusCode.OK Then
                        ' Cookies are captured from the first OK response only. Later requests
                        ' reuse that container.
                        If Not bCookieSet Then
                            tempCookies.Add(response.Cookies)
                            bCookieSet = True
                        End If
                        Using reader As StreamReader = New StreamReader(response.GetResponseStream)
                            http_request = reader.ReadToEnd()
                        End Using
                    Else
                        'show a nice errorcode message when response is not ok
                        http_request = ""
                        MsgBox("HTTP_ERROR_CODE::" & CInt(response.StatusCode) & "::" & response.StatusDescription, MsgBoxStyle.Exclamation, "HTTP_REQUEST::Err")
                    End If
                End Using
                request = Nothing
                Exit While
            Catch ex As IOException
                http_request = "Err: " & ex.Message
                Exit While
            Catch ex As SecurityException
                ' Permissions Error
                Exit While
            Catch ex As Net.WebException
                ' Web Exception happen, e.g. server unreachable
                If Not ex.Response Is Nothing Then
                    If ex.Response.ContentLength <> 0 Then
                        Using stream As Stream = ex.Response.GetResponseStream()
                            Using reader As StreamReader = New StreamReader(stream)
                                http_request = reader.ReadToEnd()
                            End Using
                        End Using
                    End If
                    Exit While
                ElseIf ex.Status = WebExceptionStatus.Timeout Then
                    bTimeOut = True
                    http_request = ex.Message 'Timeout message
                    nCount += 1
                Else
                    http_request = "Err: " & ex.Message
                    Exit While
                End If
            Catch ex As Authentication.AuthenticationException
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "HTTP_REQUEST::AUTH Err")
                http_request = "SSL ERROR"
                Exit While
            Catch ex As Exception
                http_request = "Err: " & ex.Message
                Exit While
            Finally
            End Try

            If nCount = 4 Then Exit While
        End While
        ' Reset on exit, so bTimeOut is True only while retries are still in progress.
        bTimeOut = False

    End Function
End Class

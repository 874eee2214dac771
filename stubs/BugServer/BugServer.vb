' Stand-in for the bug-report and update server that FrmBugRapport and Help > Check for update
' ask. A small HTTP server on this machine that keeps its users, reports and uploaded files in a
' folder. Start: mono BugServer.exe <port> <folder> <newest version>
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Module BugServer

    Public Sub Main(args As String())
        Start(CInt(args(0)), args(1), args(2))
        Console.WriteLine("Listening on http://localhost:" & args(0) & "/, store " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>Starts answering on the port; the requests are served one by one on a thread of
    ''' their own until the listener is stopped.</summary>
    Public Function Start(iPort As Integer, sFolder As String, sNewest As String) As HttpListener
        Directory.CreateDirectory(sFolder)
        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://localhost:" & iPort & "/")
        oListener.Start()
        Dim oThread As New Threading.Thread(
            Sub()
                While oListener.IsListening
                    Dim oContext As HttpListenerContext
                    Try
                        oContext = oListener.GetContext()
                    Catch
                        Exit While
                    End Try
                    Dim sAnswer As String
                    Try
                        sAnswer = If(oContext.Request.Url.AbsolutePath.EndsWith("update.php"), sNewest, Answer(oContext.Request, sFolder))
                    Catch ex As Exception
                        sAnswer = "Err::" & ex.Message
                    End Try
                    Dim aBytes As Byte() = Encoding.UTF8.GetBytes(sAnswer)
                    oContext.Response.ContentType = "text/plain; charset=utf-8"
                    oContext.Response.OutputStream.Write(aBytes, 0, aBytes.Length)
                    oContext.Response.Close()
                End While
            End Sub) With {.IsBackground = True}
        oThread.Start()
        Return oListener
    End Function

    ''' <summary>
    ''' A request with a username registers it with its password hash, or checks the hash of a known
    ''' one. With an uploaded file it stores the file for its bug; with a problem text (b) it stores
    ''' the report under the next bug id; without either it is the user test.
    ''' </summary>
    Private Function Answer(oRequest As HttpListenerRequest, sFolder As String) As String
        Dim oFields As New Dictionary(Of String, String)
        Dim aFile As Byte() = Nothing
        Dim sBody As String
        Using oBody As New MemoryStream
            oRequest.InputStream.CopyTo(oBody)
            ' Latin-1 keeps every byte as one character, so a file's bytes come back unchanged.
            sBody = Encoding.GetEncoding(28591).GetString(oBody.ToArray)
        End Using
        If oRequest.ContentType.StartsWith("multipart/form-data") Then
            Dim sBoundary As String = "--" & oRequest.ContentType.Substring(oRequest.ContentType.IndexOf("boundary=") + 9)
            For Each sPart As String In sBody.Split({sBoundary}, StringSplitOptions.None)
                Dim oHead As Match = Regex.Match(sPart, "name=""([^""]*)""(; filename=""[^""]*"")?.*?\r?\n\r?\n", RegexOptions.Singleline)
                If Not oHead.Success Then Continue For
                Dim sValue As String = sPart.Substring(oHead.Index + oHead.Length)
                sValue = sValue.Substring(0, sValue.Length - If(sValue.EndsWith(vbCrLf), 2, If(sValue.EndsWith(vbLf), 1, 0)))
                Dim aValue As Byte() = Encoding.GetEncoding(28591).GetBytes(sValue)
                If oHead.Groups(2).Success Then aFile = aValue Else oFields(oHead.Groups(1).Value) = Encoding.UTF8.GetString(aValue)
            Next
        Else
            For Each sPair As String In Encoding.UTF8.GetString(Encoding.GetEncoding(28591).GetBytes(sBody)).Split("&"c)
                Dim aPair As String() = sPair.Split({"="c}, 2)
                If aPair.Length = 2 Then oFields(aPair(0)) = Uri.UnescapeDataString(aPair(1).Replace("+", " "))
            Next
        End If

        Dim sUid As String = If(oFields.ContainsKey("uid"), oFields("uid").Trim, "")
        If sUid = "" Then Return "Err::NoUid"
        Dim sPw As String = If(oFields.ContainsKey("pw"), oFields("pw"), "")
        Dim sUsers As String = Path.Combine(sFolder, "users.txt")
        Dim oUsers As Dictionary(Of String, String) = If(File.Exists(sUsers), File.ReadAllLines(sUsers), {}).
            Select(Function(l) l.Split({";"c}, 2)).ToDictionary(Function(a) a(0), Function(a) a(1))
        Dim sStatus As String = "known"
        If Not oUsers.ContainsKey(sUid) Then
            File.AppendAllLines(sUsers, {sUid & ";" & sPw})
            sStatus = "new, now registered"
        ElseIf oUsers(sUid) <> sPw Then
            Return "Err::User " & sUid & " refused: wrong password"
        End If

        If aFile IsNot Nothing Then
            Dim sName As String = Path.GetFileName(oFields("f"))
            File.WriteAllBytes(Path.Combine(sFolder, "upload_" & CInt(oFields("bid")) & "_" & sName), aFile)
            Return "File: " & sName
        End If
        If Not oFields.ContainsKey("b") Then Return "User " & sUid & " is " & sStatus
        Dim iId As Integer = Directory.GetFiles(sFolder, "report_*.txt").Length + 1
        File.WriteAllLines(Path.Combine(sFolder, "report_" & iId & ".txt"),
                           {"uid=" & sUid, "e=" & If(oFields.ContainsKey("e"), oFields("e"), ""), "v=" & oFields("v"), "b=" & oFields("b")})
        Return "SuccesFull #" & iId
    End Function

End Module

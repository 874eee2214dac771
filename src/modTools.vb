''' <summary>
''' Small helpers that the forms share: the counter clock text, the program version and the
''' password hash.
''' </summary>
Module modTools
    ''' <summary>
    ''' Turns a counter value in seconds into text. The flags choose, in order, hours, minutes,
    ''' seconds and a day count; each part holds what the larger parts chosen before it leave, and
    ''' the parts are joined by ":". Clock(3725, True, True, False, False) gives "1:02".
    ''' </summary>
    Public Function Clock(ByVal lSeconds As Long, ByVal bHours As Boolean, ByVal bMinutes As Boolean, ByVal bSeconds As Boolean, ByVal bDays As Boolean) As String
        Dim sParts As New List(Of String)
        Dim lRest As Long = lSeconds
        If bDays Then
            sParts.Add(lRest \ 86400)
            lRest = lRest Mod 86400
        End If
        If bHours Then
            sParts.Add((lRest \ 3600).ToString(If(sParts.Count > 0, "00", "0")))
            lRest = lRest Mod 3600
        End If
        If bMinutes Then
            sParts.Add((lRest \ 60).ToString(If(sParts.Count > 0, "00", "0")))
            lRest = lRest Mod 60
        End If
        If bSeconds Then sParts.Add(lRest.ToString(If(sParts.Count > 0, "00", "0")))
        Return String.Join(":", sParts)
    End Function

    ''' <summary>
    ''' The program's version: all four parts when bFull is True, else major and minor.
    ''' </summary>
    Public Function VersionX(ByVal bFull As Boolean) As String
        With My.Application.Info.Version
            Return If(bFull, .ToString(4), .ToString(2))
        End With
    End Function

    ''' <summary>
    ''' The SHA-512 hash of the text's UTF-8 bytes, as 128 lowercase hex digits.
    ''' </summary>
    Public Function GetSHA512Hash(ByVal sText As String) As String
        Using oSha As System.Security.Cryptography.SHA512 = System.Security.Cryptography.SHA512.Create()
            Return String.Concat(oSha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sText)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function
End Module

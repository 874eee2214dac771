''' <summary>
''' Starts the program once, as its own start does (My.Application.Run on an STA thread), and runs
''' test code on that thread, where the default instances FrmMain and FrmBugRapport live.
''' </summary>
Public Module UiThread
    Private oMain As Form

    Public Function Ui(Of T)(fn As Func(Of T)) As T
        Start()
        Return CType(oMain.Invoke(fn), T)
    End Function

    Public Sub Ui(action As Action)
        Start()
        oMain.Invoke(action)
    End Sub

    ''' <summary>Waits, with the program running, until the condition holds on its thread.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean))
        Dim dEnd As Date = Now.AddSeconds(20)
        While Not Ui(condition)
            If Now > dEnd Then Throw New TimeoutException("condition not met")
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Private Sub Start()
        If oMain IsNot Nothing Then Exit Sub
        ' The program starts in the saved language: Dutch here, so that a start in English by default
        ' would show.
        ValnoVia.My.MySettings.Default.CurrentLng = "nl"
        Dim t As New Threading.Thread(Sub() ValnoVia.My.MyProject.Application.Run(New String() {}))
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        While oMain Is Nothing OrElse Not oMain.Visible
            Threading.Thread.Sleep(50)
            oMain = Application.OpenForms.OfType(Of ValnoVia.FrmMain).FirstOrDefault
        End While
    End Sub
End Module

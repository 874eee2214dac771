''' <summary>
''' Starts the program once, as its own start does (My.Application.Run on an STA thread), and runs
''' test code on that thread, where the default instances FrmMain and FrmBugRapport live. Every test
''' class joins the collection "Program", so the tests run one after another on the one program.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable
    Private Shared oMain As Form
    Private Shared oThread As Threading.Thread

    Public Sub New()
        ' The program starts in the saved language: Dutch here, so that a start in English by
        ' default would show.
        ValnoVia.My.MySettings.Default.CurrentLng = "nl"
        oThread = New Threading.Thread(Sub() ValnoVia.My.MyProject.Application.Run(New String() {}))
        oThread.SetApartmentState(Threading.ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        ' Load_lng fills OtherText when FrmMain has loaded.
        Dim dEnd As Date = Now.AddSeconds(30)
        While oMain Is Nothing OrElse ValnoVia.OtherText(0) Is Nothing
            If Now > dEnd Then Throw New TimeoutException("the main window did not load")
            Threading.Thread.Sleep(50)
            oMain = Application.OpenForms.OfType(Of ValnoVia.FrmMain).FirstOrDefault
        End While
    End Sub

    Public Shared Function Ui(Of T)(fn As Func(Of T)) As T
        Return CType(oMain.Invoke(fn), T)
    End Function

    Public Shared Sub Ui(action As Action)
        oMain.Invoke(action)
    End Sub

    ''' <summary>Waits, with the program running, until the condition holds on its thread.</summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim dEnd As Date = Now.AddSeconds(20)
        While Not Ui(condition)
            If Now > dEnd Then Throw New TimeoutException("condition not met")
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui(Sub() oMain.Close())
        oThread.Join(10000)
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>
''' Starts the program once, as its own start does (My.Application.Run on an STA thread), and runs
''' test code on that thread, where the default instances FrmMain and FrmBugRapport live. Every test
''' class joins the collection "Program", so the tests run one after another on the one program.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable
    Private Shared oMain As Form
    Private Shared oThread As Threading.Thread
    ''' <summary>The titles of the graph windows open once the program has started.</summary>
    Public Shared StartGraphs As String()

    Public Sub New()
        ' The program starts in the saved language: Dutch here, so that a start in English by
        ' default would show. A settings object of its own saves it, so that My.Settings is first
        ' used on the program's thread, as it is in the program.
        Dim oSettings As New ValnoVia.My.MySettings With {.CurrentLng = "nl"}
        oSettings.Save()
        Dim oRunnerOut As IO.TextWriter = Console.Out
        ' It starts with a log file as its argument, as the CSV file link starts it.
        Dim sStartLog As String = MakeLog("start.csv", "TEMP;TAVG;TMIN;TMAX", "1;LOG;d1;20;20;19;21")
        oThread = New Threading.Thread(Sub() ValnoVia.My.MyProject.Application.Run({sStartLog}))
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
        ' The program sent the Console to its log file; the runner's report goes on to both.
        Console.SetOut(New TeeWriter(oRunnerOut, Console.Out))
        ' Opening a graph enables Close all; without it no graph was opened at the start.
        Try
            WaitFor(Function() ValnoVia.My.MyProject.Forms.FrmMain.mnuFileCloseAll.Enabled)
        Catch ex As TimeoutException
        End Try
        StartGraphs = Ui(Function() oMain.MdiChildren).Select(Function(f) WaitLoaded(f).Text).ToArray
        CloseGraphs()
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

    ''' <summary>
    ''' Runs a click that shows a modal dialog (MsgBox, InputBox), closes that dialog and returns its
    ''' title and texts, read from its controls and its own string fields; with sButton it answers
    ''' with that button.
    ''' </summary>
    Public Shared Function CloseDialogOf(click As Action, Optional sButton As String = Nothing) As String
        Dim aBefore As List(Of Form) = Ui(Function() Application.OpenForms.Cast(Of Form).ToList)
        oMain.BeginInvoke(click)
        Dim oDialog As Form = Nothing
        WaitFor(Function()
                    oDialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not aBefore.Contains(f) AndAlso f.Visible)
                    Return oDialog IsNot Nothing
                End Function)
        Dim sText As String = Ui(Function() String.Join(vbLf, {oDialog.Text}.
            Concat(oDialog.Controls.Cast(Of Control).Select(Function(c) c.Text)).
            Concat(oDialog.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                   Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(oDialog))))))
        If sButton Is Nothing Then
            Ui(Sub() oDialog.Close())
        Else
            Ui(Sub() oDialog.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick())
        End If
        Return sText
    End Function

    ''' <summary>Opens a log in a graph window as the program does and waits until it has loaded.</summary>
    Public Shared Function OpenLog(sFile As String) As ValnoVia.FrmGraph
        Dim oGraph As ValnoVia.FrmGraph = Ui(Function()
                                                 ValnoVia.My.MyProject.Forms.FrmMain.OpenGraph(sFile)
                                                 Return ValnoVia.My.MyProject.Forms.FrmMain.MdiChildren.Last
                                             End Function)
        Return WaitLoaded(oGraph)
    End Function

    ''' <summary>Waits until the graph window shows and its chart has been rendered.</summary>
    Public Shared Function WaitLoaded(oGraph As ValnoVia.FrmGraph) As ValnoVia.FrmGraph
        WaitFor(Function() oGraph.Visible AndAlso oGraph.Chart1.ChartAreas.Count > 0)
        Return oGraph
    End Function

    ''' <summary>Writes a log file in a fresh folder: a TYPE line of the columns, then the lines.</summary>
    Public Shared Function MakeLog(sName As String, sColumns As String, ParamArray sLines As String()) As String
        Dim sFile As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)).FullName, sName)
        IO.File.WriteAllLines(sFile, {"IDX;TYPE;DATE;" & sColumns}.Concat(sLines))
        Return sFile
    End Function

    ''' <summary>Closes every graph window, as File > Close all does.</summary>
    Public Shared Sub CloseGraphs()
        Ui(Sub() ValnoVia.My.MyProject.Forms.FrmMain.mnuFileCloseAll.PerformClick())
    End Sub

    ''' <summary>
    ''' File > Exit must end the program and save the settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ValnoVia.My.MySettings.Default.OptLineMMA = True
        Ui(Sub() ValnoVia.My.MyProject.Forms.FrmMain.mnuFileExit.PerformClick())
        Assert.True(oThread.Join(10000), "File > Exit did not end the program")
        ValnoVia.My.MySettings.Default.Reload()
        Assert.True(ValnoVia.My.MySettings.Default.OptLineMMA, "the settings were not saved on exit")
    End Sub
End Class

''' <summary>Writes to each of its writers alike.</summary>
Public Class TeeWriter
    Inherits IO.TextWriter
    Private ReadOnly aWriters As IO.TextWriter()

    Public Sub New(ParamArray writers As IO.TextWriter())
        aWriters = writers
    End Sub

    Public Overrides ReadOnly Property Encoding As Text.Encoding = Text.Encoding.UTF8

    Public Overrides Sub Write(c As Char)
        For Each oWriter In aWriters
            oWriter.Write(c)
        Next
    End Sub

    Public Overrides Sub Write(s As String)
        For Each oWriter In aWriters
            oWriter.Write(s)
        Next
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

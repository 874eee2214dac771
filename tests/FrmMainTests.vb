Imports ValnoVia.My
Imports ValnoVia.Tests.ProgramFixture

''' <summary>
''' Joins the "Program" collection, so these tests run one after another against the single program
''' the fixture started; each test must leave it as it found it, with no graph open and Dutch
''' selected.
''' </summary>
<Collection("Program")>
Public Class FrmMainTests
    ''' <summary>
    ''' These are the data columns after IDX;TYPE;DATE, which MakeLog writes first. Each test line
    ''' such as "1;LOG;d1;20;20;19;21" then has seven fields, one for every header column.
    ''' </summary>
    Private Const Columns As String = "TEMP;TAVG;TMIN;TMAX"

    <Fact>
    Public Sub StartShowsMainWindowInSavedLanguage()
        ' Runs on the program's thread through Ui, because the default form instances live there.
        ' The fixture saved "nl" before starting, so the Dutch menu text and the Dutch OtherText
        ' entry show the saved language was loaded, not English.
        Ui(Sub()
               Assert.Equal("FrmMain", MyProject.Forms.FrmMain.Name)
               Assert.True(MyProject.Forms.FrmMain.IsMdiContainer)
               Assert.Equal("B&estand", MyProject.Forms.FrmMain.mnuFile.Text)
               Assert.Equal("Selecteer de bestanden om samen te voegen.", ValnoVia.OtherText(0))
               Assert.True(MyProject.Forms.FrmMain.mnuFileSettingsLangNl.Checked)
           End Sub)
    End Sub

    <Fact>
    Public Sub StartWithLogArgumentOpensItAsGraph()
        ' The fixture started the program with start.csv as its argument and recorded the titles
        ' of the graphs then open. A single "start" means the argument became exactly one graph,
        ' titled by the file name without its extension.
        Assert.Equal({"start"}, StartGraphs)
    End Sub

    <Fact>
    Public Sub OpenLogShowsGraphAndEnablesCloseUntilLastCloses()
        ' OpenLog returns only once the graph is visible and its chart has rendered, so the menu
        ' state checked below is the state after loading.
        Dim oGraph = OpenLog(MakeLog("first.csv", Columns, "1;LOG;d1;20;20;19;21"))
        Ui(Sub()
               With MyProject.Forms.FrmMain
                   Assert.Same(MyProject.Forms.FrmMain, oGraph.MdiParent)
                   Assert.Equal("first", oGraph.Text)
                   Assert.True(.mnuFileClose.Enabled AndAlso .mnuFileCloseAll.Enabled AndAlso .mnuWindow.Enabled)
                   ' Closing the only open graph must disable Close, Close all and the Window menu
                   ' again, which tests the path for the last window.
                   .mnuFileClose.PerformClick()
                   Assert.Empty(.MdiChildren)
                   Assert.False(.mnuFileClose.Enabled OrElse .mnuFileCloseAll.Enabled OrElse .mnuWindow.Enabled)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub CombineJoinsLogsInNameOrderIntoOneGraph()
        Dim sB As String = MakeLog("b.csv", Columns, "2;LOG;d2;22;22;21;23")
        Dim sA As String = MakeLog("a.csv", Columns, "1;LOG;d1;20;20;19;21")
        ' The target is placed in a's folder and named so the combined graph is titled "ab".
        Dim sTarget As String = IO.Path.Combine(IO.Path.GetDirectoryName(sA), "ab.csv")
        ' b is passed before a, so the result checks that the program sorts by name. The target
        ' must equal all of a's lines, header included, followed by all of b's lines.
        Ui(Sub() MyProject.Forms.FrmMain.CombineLogs({sB, sA}, sTarget))
        Assert.Equal(IO.File.ReadAllLines(sA).Concat(IO.File.ReadAllLines(sB)), IO.File.ReadAllLines(sTarget))
        ' The combined file is opened as the active child window; WaitLoaded waits for its chart
        ' before the title is read.
        Dim oGraph = WaitLoaded(Ui(Function() MyProject.Forms.FrmMain.ActiveMdiChild))
        Assert.Equal("ab", Ui(Function() oGraph.Text))
        CloseGraphs()
    End Sub

    <Fact>
    Public Sub CloseAllClosesEveryGraph()
        OpenLog(MakeLog("one.csv", Columns, "1;LOG;d1;20;20;19;21"))
        OpenLog(MakeLog("two.csv", Columns, "1;LOG;d1;20;20;19;21"))
        ' CloseGraphs clicks File > Close all; both graphs must be gone and Close all disabled
        ' again.
        CloseGraphs()
        Ui(Sub()
               Assert.Empty(MyProject.Forms.FrmMain.MdiChildren)
               Assert.False(MyProject.Forms.FrmMain.mnuFileCloseAll.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub LanguageChoiceTranslatesMainAndGraphAndIsSaved()
        Dim oGraph = OpenLog(MakeLog("lang.csv", Columns, "1;LOG;d1;20;20;19;21"))
        Try
            Ui(Sub()
                   With MyProject.Forms.FrmMain
                       ' Choosing German must retranslate the main menu and the already open
                       ' graph, store "de" in the settings and move the check mark from Dutch to
                       ' German.
                       .mnuFileSettingsLangDe.PerformClick()
                       Assert.Equal("Dat&ei", .mnuFile.Text)
                       Assert.Equal("&Optionen", oGraph.mnuGroups.Text)
                       Assert.Equal("de", MySettings.Default.CurrentLng)
                       Assert.True(.mnuFileSettingsLangDe.Checked)
                       Assert.False(.mnuFileSettingsLangNl.Checked)
                   End With
               End Sub)
        Finally
            ' Finally restores Dutch and closes the graph even when an assertion fails, because
            ' later tests on the shared program expect Dutch texts.
            Ui(Sub() MyProject.Forms.FrmMain.mnuFileSettingsLangNl.PerformClick())
            CloseGraphs()
        End Try
    End Sub

    <Fact>
    Public Sub LinkCsvRegistersThisProgramForCsvFiles()
        ' CloseDialogOf closes the message box the click shows and returns its texts, which must
        ' name the ".csv" extension.
        Dim sMessage As String = CloseDialogOf(Sub() MyProject.Forms.FrmMain.mnuFileSettingsLinkCsv.PerformClick())
        Assert.Contains(".csv", sMessage)
        ' The open command of the ValnoVia.csv class under the current user must quote both the
        ' executable path and %1, so paths containing spaces arrive as one argument, as the
        ' fixture's start uses.
        Using oKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\ValnoVia.csv\shell\open\command")
            Assert.Equal("""" & System.Windows.Forms.Application.ExecutablePath & """ ""%1""", oKey.GetValue(""))
        End Using
        ' The default value of the .csv key must name the class written above, linking the
        ' extension to that command.
        Using oKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\.csv")
            Assert.Equal("ValnoVia.csv", oKey.GetValue(""))
        End Using
    End Sub

    <Fact>
    Public Sub WindowMenuLaysOutAndMinimizesGraphs()
        Dim oOne = OpenLog(MakeLog("w1.csv", Columns, "1;LOG;d1;20;20;19;21"))
        Dim oTwo = OpenLog(MakeLog("w2.csv", Columns, "1;LOG;d1;20;20;19;21"))
        Ui(Sub()
               With MyProject.Forms.FrmMain
                   ' Tiling vertically puts the two graphs side by side (same top, different
                   ' left); tiling horizontally stacks them (same left, different top).
                   .mnuWindowTileV.PerformClick()
                   Assert.Equal(oOne.Top, oTwo.Top)
                   Assert.NotEqual(oOne.Left, oTwo.Left)
                   .mnuWindowTileH.PerformClick()
                   Assert.Equal(oOne.Left, oTwo.Left)
                   Assert.NotEqual(oOne.Top, oTwo.Top)
                   ' Minimizing acts on every child window, so both graphs must end minimized.
                   .mnuWindowMin.PerformClick()
                   Assert.Equal(FormWindowState.Minimized, oOne.WindowState)
                   Assert.Equal(FormWindowState.Minimized, oTwo.WindowState)
               End With
           End Sub)
        CloseGraphs()
    End Sub
End Class

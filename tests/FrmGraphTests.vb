Imports ValnoVia.My
Imports ValnoVia.Tests.ProgramFixture
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' xUnit makes a new instance for each test and disposes it afterwards, so CloseGraphs runs after
''' every test; tests of the "Program" collection run one after another.
''' </summary>
<Collection("Program")>
Public Class FrmGraphTests
    Implements IDisposable
    ''' <summary>
    ''' These are the four temperature columns that most logs below start with; each data line then
    ''' gives index, LOG and a date before one value per header column.
    ''' </summary>
    Private Const Temp As String = "TEMP;TAVG;TMIN;TMAX"

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseGraphs()
    End Sub

    ''' <summary>
    ''' The series names in the order the chart holds them, which the tests compare whole.
    ''' </summary>
    Private Shared Function SeriesNames(oGraph As ValnoVia.FrmGraph) As String()
        Return Ui(Function() oGraph.Chart1.Series.Select(Function(s) s.Name).ToArray)
    End Function

    ''' <summary>
    ''' The first Y value of each point of the named series in point order; a name the chart lacks
    ''' makes First throw, failing the test.
    ''' </summary>
    Private Shared Function Values(oGraph As ValnoVia.FrmGraph, sSeries As String) As Double()
        Return Ui(Function()
                      Dim oPoints As DataPointCollection = oGraph.Chart1.Series(sSeries).Points
                      Return Enumerable.Range(0, oPoints.Count).Select(Function(i) oPoints(i).YValues(0)).ToArray
                  End Function)
    End Function

    <Fact>
    Public Sub LoadDrawsOneSeriesPerColumnOfEachGroupWithLegendOnTop()
        ' The data line "1;LOG;d1;20;20;19;21;4;4;3;5" gives Temp 20, Temp Avg 20, Temp Min 19,
        ' Temp Max 21, then Analog 1 values 4, 4, 3 and 5, so Analog 1 Max reads 5 and 7 over the
        ' two lines.
        Dim oGraph = OpenLog(MakeLog("load.csv", Temp & ";AI1;AAVG1;AMIN1;AMAX1", "1;LOG;d1;20;20;19;21;4;4;3;5", "2;LOG;d2;22;21;19;23;6;5;3;7"))
        Assert.Equal({"Temp", "Temp Avg", "Temp Min", "Temp Max", "Analog 1", "Analog 1 Avg", "Analog 1 Min", "Analog 1 Max"}, SeriesNames(oGraph))
        Assert.Equal({20.0, 22.0}, Values(oGraph, "Temp"))
        Assert.Equal({5.0, 7.0}, Values(oGraph, "Analog 1 Max"))
        Assert.Equal(Docking.Top, Ui(Function() oGraph.Chart1.Legends(0).Docking))
    End Sub

    <Fact>
    Public Sub HeaderEnablesPresentGroupsAndDisablesAbsentOnes()
        ' The header holds only the Temp columns and GSM, so exactly the two groups asserted below
        ' are enabled and checked, and each listed group is both disabled and unchecked.
        Dim oGraph = OpenLog(MakeLog("groups.csv", Temp & ";GSM", "1;LOG;d1;20;20;19;21;-70"))
        Ui(Sub()
               Assert.True(oGraph.mnuGroupsG2.Enabled AndAlso oGraph.mnuGroupsG2.Checked)
               Assert.True(oGraph.mnuGroupsG17.Enabled AndAlso oGraph.mnuGroupsG17.Checked)
               For Each oItem In {oGraph.mnuGroupsG1, oGraph.mnuGroupsG3, oGraph.mnuGroupsG6, oGraph.mnuGroupsG7, oGraph.mnuGroupsG18, oGraph.mnuGroupsG19}
                   Assert.False(oItem.Enabled OrElse oItem.Checked, oItem.Name)
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub OptionsToggleGroupsAndMinMaxAndSaveThem()
        Dim oGraph = OpenLog(MakeLog("options.csv", Temp & ";GSM", "1;LOG;d1;20;20;19;21;-70"))
        Ui(Sub() oGraph.mnuGroupsG17.PerformClick())
        Assert.Equal({"Temp", "Temp Avg", "Temp Min", "Temp Max"}, SeriesNames(oGraph))
        Assert.False(MySettings.Default.OptG17)
        Ui(Sub() oGraph.mnuGroupsG17.PerformClick())
        Assert.True(MySettings.Default.OptG17)
        Ui(Sub() oGraph.mnuOptHideMinMax.PerformClick())
        ' Hiding min and max drops Temp Avg, Temp Min and Temp Max, leaving Temp and GSM; showing
        ' them again gives back the 4 Temp series plus GSM, which is 5.
        Assert.Equal({"Temp", "GSM"}, SeriesNames(oGraph))
        Assert.True(MySettings.Default.OptMMA)
        Ui(Sub() oGraph.mnuOptHideMinMax.PerformClick())
        Assert.False(MySettings.Default.OptMMA)
        Assert.Equal(5, SeriesNames(oGraph).Length)
    End Sub

    <Fact>
    Public Sub MouseOverChartShowsDateHourCounterAndLegendValues()
        Dim oGraph = OpenLog(MakeLog("mouse.csv", Temp & ";HOUR1;GSM", "1;LOG;d1;20;20;19;21;3600;-70", "2;LOG;d2;22;21;19;23;3725;-71", "3;LOG;d3;23;21;19;24;3850;-72"))
        ' OnMouseDown and OnMouseMove are protected, so they are reached by reflection on Control.
        ' Invoking the virtual method runs the chart's own override.
        Dim OnMouse = Sub(sMethod As String, iX As Integer)
                          Ui(Sub() GetType(Control).GetMethod(sMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                 Invoke(oGraph.Chart1, {New MouseEventArgs(MouseButtons.Left, 1, iX, 300, 0)}))
                      End Sub
        ' The middle of the chart is point 2 of 3; the cursor is placed by a click, and the values
        ' shown belong to where the cursor stood before the move.
        Dim iMiddle As Integer = Ui(Function() (oGraph.Chart1.Width + 50) \ 2)
        ' When the area's position is automatic, the stub's plot runs from 60 px to Width - 10 px,
        ' and its middle is (Width + 50) / 2. For a 600 px chart that is 325, and X = 1 + 265 /
        ' 530 * (3 - 1) = 2.
        OnMouse("OnMouseDown", iMiddle)
        OnMouse("OnMouseMove", iMiddle)
        Ui(Sub()
               With MyProject.Forms.FrmMain
                   Assert.Equal(2.0, oGraph.Chart1.ChartAreas(0).CursorX.Position)
                   Assert.Equal(.tslblX.ToolTipText & ": d2", .tslblX.Text)
                   Assert.True(.tslblHour1.Visible)
                   ' HOUR1 at point 2 is 3725 seconds: 3725 \ 3600 = 1 hour, and the remaining 125
                   ' \ 60 = 2 minutes, padded to "02", gives "1:02".
                   Assert.Equal(.tslblHour1.ToolTipText & ": 1:02", .tslblHour1.Text)
                   Assert.False(.tslblHour2.Visible)
                   ' Point 2 holds Temp 22 and GSM -71, which the legend shows with the units °C
                   ' and dB.
                   Assert.Equal("Temp: 22°C", oGraph.Chart1.Series("Temp").LegendText)
                   Assert.Equal("GSM: -71dB", oGraph.Chart1.Series("GSM").LegendText)
               End With
           End Sub)
    End Sub

    <Fact>
    Public Sub DeltaGoesWithTotaliserOrElseWithCounter()
        ' With only a counter, the Delta series follows Counter 1. When a totalizer is present,
        ' Delta follows Totalizer 1 instead and Counter 1 comes last, whatever the column order.
        Dim oCounter = OpenLog(MakeLog("counter.csv", "CNT1;DELTA1", "1;LOG;d1;5;1", "2;LOG;d2;7;2"))
        Assert.Equal({"Counter 1", "Delta 1"}, SeriesNames(oCounter))
        Assert.Equal({1.0, 2.0}, Values(oCounter, "Delta 1"))
        Dim oBoth = OpenLog(MakeLog("both.csv", "TOT1;DELTA1;CNT1", "1;LOG;d1;100;1;5", "2;LOG;d2;102;2;7"))
        Assert.Equal({"Totalizer 1", "Delta 1", "Counter 1"}, SeriesNames(oBoth))
        Assert.Equal({1.0, 2.0}, Values(oBoth, "Delta 1"))
    End Sub

    <Fact>
    Public Sub NonNumericGsmAndGpsBecomeZero()
        Dim oGraph = OpenLog(MakeLog("gsm.csv", "GSM;GPS", "1;LOG;d1;-70;5", "2;LOG;d2;x;none", "3;LOG;d3;-72;7"))
        Assert.Equal({-70.0, 0.0, -72.0}, Values(oGraph, "GSM"))
        Assert.Equal({5.0, 0.0, 7.0}, Values(oGraph, "GPS"))
    End Sub

    <Fact>
    Public Sub EmptyFieldKeepsItsColumnAndShortLineIsLeftOut()
        Dim oEmpty = OpenLog(MakeLog("empty.csv", "GSM;GPS", "1;LOG;d1;;5", "2;LOG;d2;-71;6"))
        Assert.Equal({0.0, -71.0}, Values(oEmpty, "GSM"))
        Assert.Equal({5.0, 6.0}, Values(oEmpty, "GPS"))
        Dim oShort = OpenLog(MakeLog("short.csv", Temp, "1;LOG;d1;20;20;19;21", "2;LOG;d2;22;21", "3;LOG;d3;23;21;19;24"))
        Assert.Equal({20.0, 23.0}, Values(oShort, "Temp"))
        Assert.Equal({21.0, 24.0}, Values(oShort, "Temp Max"))
    End Sub

    <Fact>
    Public Sub ClosingWhileLoadingLeavesTheProgramRunning()
        ' 20000 lines keep the loader busy long enough that Close lands while it still runs.
        Dim sFile As String = MakeLog("long.csv", Temp, Enumerable.Range(1, 20000).Select(Function(i) i & ";LOG;d;20;20;19;21").ToArray)
        Dim oGraph As ValnoVia.FrmGraph = Ui(Function()
                                                 MyProject.Forms.FrmMain.OpenGraph(sFile)
                                                 Dim oLoading = CType(MyProject.Forms.FrmMain.MdiChildren.Last, ValnoVia.FrmGraph)
                                                 oLoading.Close()
                                                 Return oLoading
                                             End Function)
        ' A WithEvents field BgwLoader in VB is stored in a hidden field named _BgwLoader, which
        ' is read here because it is not public.
        Dim oLoader = CType(GetType(ValnoVia.FrmGraph).GetField("_BgwLoader", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oGraph), ComponentModel.BackgroundWorker)
        Assert.True(oLoader.IsBusy)
        WaitFor(Function() Not oLoader.IsBusy)
        ' The thread that draws after loading has had its turn.
        Threading.Thread.Sleep(500)
        ' Close All being disabled shows that the closed graph counted as the last one; reading it
        ' through FrmMain shows that the main window still answers.
        Assert.False(Ui(Function() MyProject.Forms.FrmMain.mnuFileCloseAll.Enabled))
    End Sub

    <Fact>
    Public Sub LaterTypeLineChangesTheColumnsOfTheLinesAfterIt()
        Dim sFile As String = MakeLog("types.csv", Temp & ";GSM", "1;LOG;d1;20;20;19;21;-70")
        IO.File.AppendAllLines(sFile, {"IDX;TYPE;DATE;GSM;" & Temp, "2;LOG;d2;-71;22;21;19;23"})
        Dim oGraph = OpenLog(sFile)
        Assert.Equal({20.0, 22.0}, Values(oGraph, "Temp"))
        Assert.Equal({-70.0, -71.0}, Values(oGraph, "GSM"))
    End Sub

    <Fact>
    Public Sub LogWithoutTypeLineOrMissingFileGivesEmptyChart()
        ' WriteAllLines replaces the whole file, so it is left with one data line and no TYPE
        ' line.
        Dim sFile As String = MakeLog("only.csv", Temp)
        IO.File.WriteAllLines(sFile, {"1;LOG;d1;20;20;19;21"})
        Dim oOnlyLog = OpenLog(sFile)
        Assert.Empty(SeriesNames(oOnlyLog))
        Dim oMissing = OpenLog(IO.Path.Combine(IO.Path.GetTempPath, "missing-log.csv"))
        Assert.Empty(SeriesNames(oMissing))
        ' A missing file still opens a window with no series; its title is the file name without
        ' ".csv".
        Assert.Equal("missing-log", Ui(Function() oMissing.Text))
    End Sub

    <Fact>
    Public Sub PrevAndNextMoveBetweenGraphs()
        ' The graphs open in the order p1, p2, p3, which is also their order in MdiChildren.
        Dim oGraphs = {"p1.csv", "p2.csv", "p3.csv"}.Select(Function(s) OpenLog(MakeLog(s, Temp, "1;LOG;d1;20;20;19;21"))).ToArray
        Ui(Sub()
               Dim aChildren As Form() = MyProject.Forms.FrmMain.MdiChildren
               Dim oMiddle = CType(aChildren(1), ValnoVia.FrmGraph)
               oMiddle.Activate()
               Assert.True(oMiddle.btnPrev.Visible AndAlso oMiddle.btnNext.Visible)
               oMiddle.btnNext.PerformClick()
               Assert.Same(aChildren(2), MyProject.Forms.FrmMain.ActiveMdiChild)
               Dim oLast = CType(aChildren(2), ValnoVia.FrmGraph)
               Assert.True(oLast.btnPrev.Visible)
               ' The last graph has no next one, so it hides Next but keeps Prev.
               Assert.False(oLast.btnNext.Visible)
               oLast.btnPrev.PerformClick()
               Assert.Same(aChildren(1), MyProject.Forms.FrmMain.ActiveMdiChild)
           End Sub)
    End Sub
End Class

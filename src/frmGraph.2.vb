' Plots a semicolon-delimited log file in an MDI child chart window. Load starts a background
' thread that runs LoadFile, which reads the file row by row. TYPE rows go to Parse_header, which
' sets the bGroup flags and the group menu items, and LOG rows go to Parse_Fields, which fills one
' new slot in every column array. Render runs on activation and after each menu change, and
' rebuilds the chart series from those arrays while holding oRowLock, the same lock LoadFile takes
' for each row. Mouse moves read the arrays at the cursor row to fill the legend and the main
' form's status labels, and the side buttons move focus between sibling MDI children.
Imports Microsoft.VisualBasic.FileIO

Public Class frmGraph
    ''' <summary>
    ''' Finds this form among the main form's MDI children by comparing window titles, then shows
    ''' the side button for each neighbour that exists. Example: with three children and this one at
    ''' index 1, both buttons show; at index 2 only Prev shows. With a single child both buttons
    ''' stay hidden and iChildFormNumber keeps whatever value it had before.
    ''' </summary>
    Private Sub WhereAmI()
        ' Both buttons start hidden, so each one is shown only when the checks below find a
        ' neighbour on that side.
        btnNext.Visible = False
        btnPrev.Visible = False
        If frmMain.MdiChildren.Length > 1 Then
            Dim i As Long
            For i = 0 To frmMain.MdiChildren.Length - 1
                ' Matching is by title text, which Load builds from the file name. The first child
                ' whose title equals this form's title is taken to be this form.
                If frmMain.MdiChildren(i).Text = Me.Text Then
                    iChildFormNumber = i
                    ' The loop leaves early only once Next has been shown. A match at the last
                    ' index is still stored in iChildFormNumber, but Next stays hidden.
                    If iChildFormNumber >= 0 And iChildFormNumber < frmMain.MdiChildren.Length - 1 Then
                        btnNext.Visible = True
                        Exit For
                    End If
                End If
            Next
            ' Prev is shown for any stored index above zero. Every index the loop can store
            ' already meets the upper bound in this test.
            If (iChildFormNumber <= (frmMain.MdiChildren.Length - 1)) And iChildFormNumber > 0 Then btnPrev.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The order matters. WhereAmI decides which side buttons are visible, the resize lays out the
    ''' chart around exactly those buttons, and Render then rebuilds the series from whatever rows
    ''' LoadFile has stored so far.
    ''' </summary>
    Private Sub frmGraph_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        load_lng(Me)
        WhereAmI()
        ' The Resize handler is called directly so its layout code runs with the current client
        ' size, even when the size has not changed.
        frmGraph_Resize(Me, e)
        Render()
    End Sub

    Private Sub frmGraph_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The test is against one rather than zero, so the main form's close, close-all and window
        ' menu items are disabled when this event sees a single child.
        If frmMain.MdiChildren.Count = 1 Then
            'Remove filemenu
            frmMain.mnuFileClose.Enabled = False
            frmMain.mnuFileCloseAll.Enabled = False
            frmMain.mnuWindow.Enabled = False
        End If
    End Sub

    Private Sub frmGraph_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = sLogFile.Replace(".csv", "").Replace(".CSV", "").Substring(sLogFile.LastIndexOf("\") + 1)
        ' The hide-min/max item is set from the saved setting before the loader thread starts, so
        ' the first Render already uses it.
        mnuOptHideMinMax.Checked = My.Settings.OptMMA

        ' Resize leaves strips beside the chart for the side buttons, and matching the form's
        ' background to the chart gives those strips the same color.
        Me.BackColor = Chart1.BackColor

        'make the tool-strip labels hidden
        frmMain.tslblHour1.Visible = False
        frmMain.tslblHour2.Visible = False
        frmMain.tslblHour3.Visible = False
        frmMain.tslblHour4.Visible = False

        ' The file is read on a separate thread so the window opens without waiting for it.
        ' IsBackground lets the process exit while a load is still running. This thread writes the
        ' shared column arrays and bGroup flags that Render and Chart1_MouseMove read on the UI
        ' thread.
        Dim thr As New Threading.Thread(AddressOf LoadFile)
        With thr
            .Name = "lfthr"
            .IsBackground = True
            .Start()
        End With

        ' The legend sits above the plot area, which Render places 5 percent down, and MouseMove
        ' later rewrites each legend item's text with the value under the cursor.
        With Me.Chart1
            .Legends(0).Docking = DataVisualization.Charting.Docking.Top
            .Legends(0).Alignment = StringAlignment.Center
            .Legends(0).IsEquallySpacedItems = True
        End With
    End Sub

    ''' <summary>
    ''' The chart fills the client area between the visible side buttons. Example: a client area
    ''' 544 wide with both 26-wide buttons gives a chart 492 wide starting at 26.
    ''' </summary>
    Private Sub frmGraph_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Chart1.Top = 0
        Chart1.Height = Me.ClientSize.Height
        ' When Prev is shown, the chart starts to the right of it. When Next is shown, the chart
        ' is narrowed by its width, which leaves a strip on the right.
        If btnPrev.Visible Then
            Chart1.Width = Me.ClientSize.Width - btnPrev.Width
            Chart1.Left = btnPrev.Width
        Else
            Chart1.Width = Me.ClientSize.Width
            Chart1.Left = 0
        End If
        Chart1.Width -= (If(btnNext.Visible, btnNext.Width, 0))
    End Sub

    ''' <summary>
    ''' Follows the mouse with the chart cursor and shows the values of the row under it: the
    ''' date/time in the main form's X label, each drawn series' value in its legend text, and the
    ''' hour values in the hour labels for each hour column the file has.
    ''' </summary>
    Private Sub Chart1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove
        Dim clickedPoint As Point
        Dim xpnt As Long
        Try
            ' The cursor position is not a number until a position has been set. Returning here
            ' leaves the labels untouched instead of indexing the arrays with an invalid row.
            If Double.IsNaN(Chart1.ChartAreas(0).CursorX.Position) Or Double.IsInfinity(Chart1.ChartAreas(0).CursorX.Position) Then Return
            ' The X label is shared with other windows and is switched on the first time a valid
            ' position is seen.
            If frmMain.tslblX.Visible = False Then frmMain.tslblX.Visible = True
            clickedPoint = New Point(e.X, e.Y)
            ' Points are added without X values, so point i sits at X = i + 1, and subtracting 1
            ' gives the row index. Example: a cursor at 5 reads row 4 of every array. The index is
            ' taken after the cursor is moved to the mouse position, and assigning the Double to a
            ' Long rounds it.
            Chart1.ChartAreas(0).CursorX.SetCursorPixelPosition(clickedPoint, True)
            xpnt = Chart1.ChartAreas(0).CursorX.Position - 1
            ' Each label's text is its tooltip text followed by the value, so the tooltip also
            ' serves as the caption and is never overwritten.
            frmMain.tslblX.Text = String.Concat(frmMain.tslblX.ToolTipText, ": ", sDateTime(xpnt))
            For Each ser As DataVisualization.Charting.Series In Chart1.Series
                ' The legend text is rebuilt from the unchanged series name on every move, so
                ' values never pile up. Only Temp and GSM get a unit suffix, and these name tests
                ' must match the names Render gives those series.
                ser.LegendText = ser.Name & ": " & CStr(ser.Points(xpnt).YValues(0)) & If(ser.Name = "Temp", "°C", "") & If(ser.Name = "GSM", "dB", "")
            Next
            ' The hour columns have no series and no menu item, so their values appear only in
            ' these labels. Each label is hidden again when this file lacks the column, so it does
            ' not keep a value left by another window.
            If bGroup(4) Then
                frmMain.tslblHour1.Visible = True
                frmMain.tslblHour1.Text = String.Concat(frmMain.tslblHour1.ToolTipText, ": ", Clock(CLng(HOUR1(xpnt)), True, True, False, False))
            Else
                frmMain.tslblHour1.Visible = False
            End If
            If bGroup(7) Then
                frmMain.tslblHour2.Visible = True
                frmMain.tslblHour2.Text = String.Concat(frmMain.tslblHour2.ToolTipText, ": ", Clock(CLng(HOUR2(xpnt)), True, True, False, False))
            Else
                frmMain.tslblHour2.Visible = False
            End If
            If bGroup(10) Then
                frmMain.tslblHour3.Visible = True
                frmMain.tslblHour3.Text = String.Concat(frmMain.tslblHour3.ToolTipText, ": ", Clock(CLng(HOUR3(xpnt)), True, True, False, False))
            Else
                frmMain.tslblHour3.Visible = False
            End If
            If bGroup(13) Then
                frmMain.tslblHour4.Visible = True
                frmMain.tslblHour4.Text = String.Concat(frmMain.tslblHour4.ToolTipText, ": ", Clock(CLng(HOUR4(xpnt)), True, True, False, False))
            Else
                frmMain.tslblHour4.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads a TYPE row and records, for each column group, whether the file has it, by looking for
    ''' one column name of that group. A present group enables its menu item and ticks it when the
    ''' saved setting is on. An absent group is unticked and disabled, so Render draws nothing for
    ''' it and SaveGroupInfo leaves its setting alone. Flag n belongs to menu item and setting
    ''' number n + 1.
    ''' </summary>
    Private Sub Parse_header(ByVal sFields() As String)
        Try
            'TYPE;DIN1;DIN2;DIN3;DIN4;DOUT1;DOUT2;VBAT;POW;TEMP;TAVG;TMIN;TMAX;AI1;AAVG1;AMIN1;AMAX1;AI2;AAVG2;AMIN2;AMAX2;HOUR1;TOT1;CNT1;DELTA1;HOUR2;TOT2;CNT2;DELTA2;HOUR3;TOT3;CNT3;DELTA3;HOUR4;TOT4;CNT4;DELTA4;GSM

            If Array.IndexOf(sFields, "DIN1") > -1 Then
                bGroup(0) = True
                ' A present group is only ticked here, never unticked. When its setting is off,
                ' the item keeps the check state it already had.
                If My.Settings.OptG1 Then mnuGroupsG1.Checked = True
                mnuGroupsG1.Enabled = True
            Else
                bGroup(0) = False
                mnuGroupsG1.Checked = False
                mnuGroupsG1.Enabled = False
            End If

            If Array.IndexOf(sFields, "TEMP") > -1 Then
                bGroup(1) = True
                If My.Settings.OptG2 Then mnuGroupsG2.Checked = True
                mnuGroupsG2.Enabled = True
            Else
                bGroup(1) = False
                mnuGroupsG2.Checked = False
                mnuGroupsG2.Enabled = False
            End If

            If Array.IndexOf(sFields, "AI1") > -1 Then
                bGroup(2) = True
                If My.Settings.OptG3 Then mnuGroupsG3.Checked = True
                mnuGroupsG3.Enabled = True
            Else
                bGroup(2) = False
                mnuGroupsG3.Checked = False
                mnuGroupsG3.Enabled = False
            End If

            If Array.IndexOf(sFields, "AI2") > -1 Then
                bGroup(3) = True
                If My.Settings.OptG4 Then mnuGroupsG4.Checked = True
                mnuGroupsG4.Enabled = True
            Else
                bGroup(3) = False
                mnuGroupsG4.Checked = False
                mnuGroupsG4.Enabled = False
            End If

            ' The hour groups have no menu item or setting. Their flag alone drives the hour
            ' labels in Chart1_MouseMove and the column offsets in Parse_Fields.
            If Array.IndexOf(sFields, "HOUR1") > -1 Then
                bGroup(4) = True
            Else
                bGroup(4) = False
            End If

            ' The totalizer and counter flags are kept apart because Parse_Fields reads the shared
            ' DELTA column at a different offset depending on which of the two is present.
            If Array.IndexOf(sFields, "TOT1") > -1 Then
                bGroup(5) = True
                If My.Settings.OptG6 Then mnuGroupsG6.Checked = True
                mnuGroupsG6.Enabled = True
            Else
                bGroup(5) = False
                mnuGroupsG6.Checked = False
                mnuGroupsG6.Enabled = False
            End If

            If Array.IndexOf(sFields, "CNT1") > -1 Then
                bGroup(6) = True
                If My.Settings.OptG7 Then mnuGroupsG7.Checked = True
                mnuGroupsG7.Enabled = True
            Else
                bGroup(6) = False
                mnuGroupsG7.Checked = False
                mnuGroupsG7.Enabled = False
            End If

            If Array.IndexOf(sFields, "HOUR2") > -1 Then
                bGroup(7) = True
            Else
                bGroup(7) = False
            End If

            If Array.IndexOf(sFields, "TOT2") > -1 Then
                bGroup(8) = True
                If My.Settings.OptG9 Then mnuGroupsG9.Checked = True
                mnuGroupsG9.Enabled = True
            Else
                bGroup(8) = False
                mnuGroupsG9.Checked = False
                mnuGroupsG9.Enabled = False
            End If

            If Array.IndexOf(sFields, "CNT2") > -1 Then
                bGroup(9) = True
                If My.Settings.OptG10 Then mnuGroupsG10.Checked = True
                mnuGroupsG10.Enabled = True
            Else
                bGroup(9) = False
                mnuGroupsG10.Checked = False
                mnuGroupsG10.Enabled = False
            End If

            If Array.IndexOf(sFields, "HOUR3") > -1 Then
                bGroup(10) = True
            Else
                bGroup(10) = False
            End If

            If Array.IndexOf(sFields, "TOT3") > -1 Then
                bGroup(11) = True
                If My.Settings.OptG12 Then mnuGroupsG12.Checked = True
                mnuGroupsG12.Enabled = True
            Else
                bGroup(11) = False
                mnuGroupsG12.Checked = False
                mnuGroupsG12.Enabled = False
            End If

            If Array.IndexOf(sFields, "CNT3") > -1 Then
                bGroup(12) = True
                If My.Settings.OptG13 Then mnuGroupsG13.Checked = True
                mnuGroupsG13.Enabled = True
            Else
                bGroup(12) = False
                mnuGroupsG13.Checked = False
                mnuGroupsG13.Enabled = False
            End If

            If Array.IndexOf(sFields, "HOUR4") > -1 Then
                bGroup(13) = True
            Else
                bGroup(13) = False
            End If

            If Array.IndexOf(sFields, "TOT4") > -1 Then
                bGroup(14) = True
                If My.Settings.OptG15 Then mnuGroupsG15.Checked = True
                mnuGroupsG15.Enabled = True
            Else
                bGroup(14) = False
                mnuGroupsG15.Checked = False
                mnuGroupsG15.Enabled = False
            End If

            If Array.IndexOf(sFields, "CNT4") > -1 Then
                bGroup(15) = True
                If My.Settings.OptG16 Then mnuGroupsG16.Checked = True
                mnuGroupsG16.Enabled = True
            Else
                bGroup(15) = False
                mnuGroupsG16.Checked = False
                mnuGroupsG16.Enabled = False
            End If

            ' GSM, GPS and RADIO each count as one column. Parse_Fields reads them in this order
            ' after the fourth counter group.
            If Array.IndexOf(sFields, "GSM") > -1 Then
                bGroup(16) = True
                If My.Settings.OptG17 Then mnuGroupsG17.Checked = True
                mnuGroupsG17.Enabled = True
            Else
                bGroup(16) = False
                mnuGroupsG17.Checked = False
                mnuGroupsG17.Enabled = False
            End If

            If Array.IndexOf(sFields, "GPS") > -1 Then
                bGroup(17) = True
                If My.Settings.OptG18 Then mnuGroupsG18.Checked = True
                mnuGroupsG18.Enabled = True
            Else
                bGroup(17) = False
                mnuGroupsG18.Checked = False
                mnuGroupsG18.Enabled = False
            End If

            If Array.IndexOf(sFields, "RADIO") > -1 Then
                bGroup(18) = True
                If My.Settings.OptG19 Then mnuGroupsG19.Checked = True
                mnuGroupsG19.Enabled = True
            Else
                bGroup(18) = False
                mnuGroupsG19.Checked = False
                mnuGroupsG19.Enabled = False
            End If
        Catch ex As Exception
            ' After an error, flags already set in this call keep their new values, and the later
            ' ones keep the values from the previous TYPE row.
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Graph Header Error")
        End Try
    End Sub

    ''' <summary>
    ''' Fills slot sIndex.Length - 1 of every column array from one LOG row. It relies on the bGroup
    ''' flags set by the last TYPE row, so a TYPE row must come before the LOG rows it describes.
    ''' iColumn is reset on every call, so its incoming value is never used.
    ''' </summary>
    Private Sub Parse_Fields(ByVal sFields() As String, ByRef iColumn As Int16)
        Try
            'Store these three values, no checking required for availability
            sIndex(sIndex.Length - 1) = sFields(0)
            sType(sIndex.Length - 1) = sFields(1)
            sDateTime(sIndex.Length - 1) = sFields(2)
            ' Columns 0 to 2 are always index, type and date/time. Every later group is found only
            ' by counting the widths of the groups before it, so iColumn starts at 2 and each
            ' present group advances it by its own column count. The If blocks must stay in the
            ' file's column order. Example: with DIN1 and TEMP present, TEMP is read from column
            ' 11 (2 + 8 + 1).
            iColumn = 2
            ' The digital group is always the first group after the date/time column, so its eight
            ' columns sit at fixed positions 3 to 10. Only the groups after it need the running
            ' offset.
            If bGroup(0) Then
                'TYPE;DIN1;DIN2;DIN3;DIN4;DOUT1;DOUT2;VBAT;POW
                DIN1(sIndex.Length - 1) = sFields(3)
                DIN2(sIndex.Length - 1) = sFields(4)
                DIN3(sIndex.Length - 1) = sFields(5)
                DIN4(sIndex.Length - 1) = sFields(6)
                DOUT1(sIndex.Length - 1) = sFields(7)
                DOUT2(sIndex.Length - 1) = sFields(8)
                VBAT(sIndex.Length - 1) = sFields(9)
                POW(sIndex.Length - 1) = sFields(10)
                iColumn += 8
            End If
            ' From here on, each read is relative to iColumn, which points at the last column
            ' already used. Column iColumn + 1 is therefore the first column of the current group.
            If bGroup(1) Then
                'TEMP;TAVG;TMIN;TMAX
                TEMP(sIndex.Length - 1) = sFields(iColumn + 1)
                TAVG(sIndex.Length - 1) = sFields(iColumn + 2)
                TMIN(sIndex.Length - 1) = sFields(iColumn + 3)
                TMAX(sIndex.Length - 1) = sFields(iColumn + 4)
                iColumn += 4
            End If
            If bGroup(2) Then
                'AI1;AAVG1;AMIN1;AMAX1
                AI1(sIndex.Length - 1) = sFields(iColumn + 1)
                AAVG1(sIndex.Length - 1) = sFields(iColumn + 2)
                AMIN1(sIndex.Length - 1) = sFields(iColumn + 3)
                AMAX1(sIndex.Length - 1) = sFields(iColumn + 4)
                iColumn += 4
            End If
            If bGroup(3) Then
                'AI2;AAVG2;AMIN2;AMAX2
                AI2(sIndex.Length - 1) = sFields(iColumn + 1)
                AAVG2(sIndex.Length - 1) = sFields(iColumn + 2)
                AMIN2(sIndex.Length - 1) = sFields(iColumn + 3)
                AMAX2(sIndex.Length - 1) = sFields(iColumn + 4)
                iColumn += 4
            End If
            ' An hour group takes a single column and, like every group, advances iColumn only
            ' when present.
            If bGroup(4) Then
                'HOUR1
                HOUR1(sIndex.Length - 1) = sFields(iColumn + 1)
                iColumn += 1
            End If
            ' Example for the first totalizer with iColumn at 2. With CNT1 also present the order
            ' is TOT1;CNT1;DELTA1, so TOT1 is column 3, DELTA1 is column 5 (iColumn + 3) and
            ' iColumn becomes 4. Without CNT1, DELTA1 is column 4 (iColumn + 2).
            If bGroup(5) Then
                'TOT1;DELTA1
                TOT1(sIndex.Length - 1) = sFields(iColumn + 1)
                DELTA1(sIndex.Length - 1) = sFields(iColumn + If(bGroup(6), 3, 2))
                iColumn += 2
            End If
            ' A counter group has its own DELTA column only when the matching totalizer group is
            ' absent. When both are present the order is TOT1;CNT1;DELTA1, so CNT1 is the group's
            ' second column and DELTA1 its third, and no extra column follows. Counters 2 to 4
            ' follow the same rule, and the offsets of every later group depend on it.
            If bGroup(6) Then
                'CNT1("DELTA1")
                CNT1(sIndex.Length - 1) = sFields(iColumn + If(bGroup(5), 0, 1))
                iColumn += 1
                'Only set when Group 5 is not selected!!
                If Not bGroup(5) Then
                    DELTA1(sIndex.Length - 1) = sFields(iColumn + 1)
                    iColumn += 1
                End If
            End If
            ' The second, third and fourth hour, totalizer and counter blocks repeat the first
            ' set's offsets exactly. A change to the rule must be made in all four.
            If bGroup(7) Then
                'HOUR2
                HOUR2(sIndex.Length - 1) = sFields(iColumn + 1)
                iColumn += 1
            End If
            If bGroup(8) Then
                'TOT2;DELTA2
                TOT2(sIndex.Length - 1) = sFields(iColumn + 1)
                DELTA2(sIndex.Length - 1) = sFields(iColumn + If(bGroup(9), 3, 2))
                iColumn += 2
            End If
            If bGroup(9) Then
                'CNT2("DELTA2")
                CNT2(sIndex.Length - 1) = sFields(iColumn + If(bGroup(8), 0, 1))
                iColumn += 1
                'Only set when Group 8 is not selected!!
                If Not bGroup(8) Then
                    DELTA2(sIndex.Length - 1) = sFields(iColumn + 1)
                    iColumn += 1
                End If
            End If
            If bGroup(10) Then
                'HOUR3
                HOUR3(sIndex.Length - 1) = sFields(iColumn + 1)
                iColumn += 1
            End If
            If bGroup(11) Then
                'TOT3;DELTA3
                TOT3(sIndex.Length - 1) = sFields(iColumn + 1)
                DELTA3(sIndex.Length - 1) = sFields(iColumn + If(bGroup(12), 3, 2))
                iColumn += 2
            End If
            If bGroup(12) Then
                'CNT3("DELTA3")
                CNT3(sIndex.Length - 1) = sFields(iColumn + If(bGroup(11), 0, 1))
                iColumn += 1
                'Only set when Group 11 is not selected!!
                If Not bGroup(11) Then
                    DELTA3(sIndex.Length - 1) = sFields(iColumn + 1)
                    iColumn += 1
                End If
            End If
            If bGroup(13) Then
                'HOUR4
                HOUR4(sIndex.Length - 1) = sFields(iColumn + 1)
                iColumn += 1
            End If
            If bGroup(14) Then
                'TOT4;DELTA4
                TOT4(sIndex.Length - 1) = sFields(iColumn + 1)
                DELTA4(sIndex.Length - 1) = sFields(iColumn + If(bGroup(15), 3, 2))
                iColumn += 2
            End If
            If bGroup(15) Then
                'CNT4("DELTA4")
                CNT4(sIndex.Length - 1) = sFields(iColumn + If(bGroup(14), 0, 1))
                iColumn += 1
                'Only set when Group 14 is not selected!!
                If Not bGroup(14) Then
                    DELTA4(sIndex.Length - 1) = sFields(iColumn + 1)
                    iColumn += 1
                End If
            End If
            If bGroup(16) Then
                'GSM
                GSM(sIndex.Length - 1) = sFields(iColumn + 1)
                ' A non-numeric GSM value is stored as 0, so Render's conversion to Double and the
                ' legend text get a number. The other columns are stored as read, without this
                ' check.
                If Not IsNumeric(GSM(sIndex.Length - 1)) Then GSM(sIndex.Length - 1) = 0
                iColumn += 1
            End If
            If bGroup(17) Then
                'GPS
                GPS(sIndex.Length - 1) = sFields(iColumn + 1)
                ' GPS gets the same replacement of non-numeric text by 0 as GSM.
                If Not IsNumeric(GPS(sIndex.Length - 1)) Then GPS(sIndex.Length - 1) = 0
                iColumn += 1
            End If
            ' RADIO is the last group read, so iColumn is not advanced after it.
            If bGroup(18) Then
                'RADIO
                RADIO(sIndex.Length - 1) = sFields(iColumn + 1)
            End If
        Catch ex As Exception
            ' A row shorter than the flags expect raises an out-of-range error. That error is
            ' logged to the console, the remaining columns of this slot stay unset, and LoadFile
            ' goes on with the next row.
            Console.WriteLine("GRAPH::PARSE_FIELDS::FILE::" & sLogFile & "::MSG" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from scratch. It clears the series and areas, recreates one chart area,
    ''' and adds one spline series per column of each group that the file has and whose menu item is
    ''' ticked. It then gives every series one point per stored slot. It holds oRowLock for the
    ''' whole rebuild, so a load in progress waits between rows until drawing ends.
    ''' </summary>
    Private Sub Render()
        SyncLock oRowLock
            With Chart1
                .Series.Clear()
                .ChartAreas.Clear()
                .ChartAreas.Add("ChartArea1")
                With .ChartAreas(0)
                    ' The area is placed by hand in percent of the chart: the full width less one
                    ' percent, starting 5 percent down below the top-docked legend, and 90 percent
                    ' high.
                    .Position.Auto = False
                    .Position.X = 0.0!
                    .Position.Width = 99.0!
                    .Position.Y = 5.0!
                    .Position.Height = 90.0!
                    .AxisX.Interval = 5
                    ' X labels step every 5 points, offset by the first slot's column 0 text
                    ' converted to Double.
                    .AxisX.IntervalOffset = CType(sIndex(0), Double)
                    .AxisX.IsStartedFromZero = True
                    .AxisX.IsMarginVisible = False
                    .AxisX.LabelAutoFitStyle = DataVisualization.Charting.LabelAutoFitStyles.LabelsAngleStep90
                    .AxisX.Title = OtherText(1)
                    .AxisY.Title = OtherText(2)
                    ' The user may move the cursor and drag a selection with it; Chart1_MouseMove
                    ' also sets the cursor from the pointer on every move.
                    .CursorX.IsUserEnabled = True
                    .CursorX.IsUserSelectionEnabled = True
                    .CursorX.LineColor = Color.Red
                    .CursorX.LineWidth = 1
                    .CursorX.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                    .CursorX.AutoScroll = True
                End With
                ' Series names double as keys. The points loop below looks each series up by the
                ' same string, and Chart1_MouseMove matches "Temp" and "GSM" by name, so a rename
                ' must be made in every place the name appears.
                If bGroup(0) And mnuGroupsG1.Checked Then
                    'Render
                    .Series.Add("Dig IN 1") : .Series("Dig IN 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Dig IN 1").ChartArea = "ChartArea1"
                    .Series.Add("Dig IN 2") : .Series("Dig IN 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Dig IN 2").ChartArea = "ChartArea1"
                    .Series.Add("Dig IN 3") : .Series("Dig IN 3").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Dig IN 3").ChartArea = "ChartArea1"
                    .Series.Add("Dig IN 4") : .Series("Dig IN 4").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Dig IN 4").ChartArea = "ChartArea1"
                    .Series.Add("Out 1") : .Series("Out 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Out 1").ChartArea = "ChartArea1"
                    .Series.Add("Out 2") : .Series("Out 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Out 2").ChartArea = "ChartArea1"
                    .Series.Add("V Bat") : .Series("V Bat").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("V Bat").ChartArea = "ChartArea1"
                    .Series.Add("Pow") : .Series("Pow").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Pow").ChartArea = "ChartArea1"
                End If
                If bGroup(1) And mnuGroupsG2.Checked Then
                    .Series.Add("Temp") : .Series("Temp").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Temp").ChartArea = "ChartArea1"
                    ' The Avg, Min and Max series are left out when the hide option is ticked. The
                    ' points loop tests the same option, so series and points stay in step.
                    If Not mnuOptHideMinMax.Checked Then
                        .Series.Add("Temp Avg") : .Series("Temp Avg").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Temp Avg").ChartArea = "ChartArea1"
                        .Series.Add("Temp Min") : .Series("Temp Min").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Temp Min").ChartArea = "ChartArea1"
                        .Series.Add("Temp Max") : .Series("Temp Max").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Temp Max").ChartArea = "ChartArea1"
                    End If
                End If
                If bGroup(2) And mnuGroupsG3.Checked Then
                    .Series.Add("Analog 1") : .Series("Analog 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 1").ChartArea = "ChartArea1"
                    If Not mnuOptHideMinMax.Checked Then
                        .Series.Add("Analog 1 Avg") : .Series("Analog 1 Avg").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 1 Avg").ChartArea = "ChartArea1"
                        .Series.Add("Analog 1 Min") : .Series("Analog 1 Min").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 1 Min").ChartArea = "ChartArea1"
                        .Series.Add("Analog 1 Max") : .Series("Analog 1 Max").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 1 Max").ChartArea = "ChartArea1"
                    End If
                End If
                If bGroup(3) And mnuGroupsG4.Checked Then
                    .Series.Add("Analog 2") : .Series("Analog 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 2").ChartArea = "ChartArea1"
                    If Not mnuOptHideMinMax.Checked Then
                        .Series.Add("Analog 2 Avg") : .Series("Analog 2 Avg").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 2 Avg").ChartArea = "ChartArea1"
                        .Series.Add("Analog 2 Min") : .Series("Analog 2 Min").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 2 Min").ChartArea = "ChartArea1"
                        .Series.Add("Analog 2 Max") : .Series("Analog 2 Max").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Analog 2 Max").ChartArea = "ChartArea1"
                    End If
                End If
                ' A drawn totalizer also brings its Delta series, since Parse_Fields fills DELTA
                ' from the totalizer block whenever that group is present.
                If bGroup(5) And mnuGroupsG6.Checked Then
                    .Series.Add("Totalizer 1") : .Series("Totalizer 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Totalizer 1").ChartArea = "ChartArea1"
                    .Series.Add("Delta 1") : .Series("Delta 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 1").ChartArea = "ChartArea1"
                End If
                If bGroup(6) And mnuGroupsG7.Checked Then
                    .Series.Add("Counter 1") : .Series("Counter 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Counter 1").ChartArea = "ChartArea1"
                    ' A counter adds its own Delta series only when the totalizer group is absent
                    ' and its item unticked. Parse_header unticks absent groups, so in practice
                    ' this means the totalizer is absent, and then no second series with the same
                    ' name is added. When the totalizer is present but unticked, no Delta series
                    ' is drawn.
                    If Not bGroup(5) And Not mnuGroupsG6.Checked Then .Series.Add("Delta 1") : .Series("Delta 1").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 1").ChartArea = "ChartArea1"
                End If
                If bGroup(8) And mnuGroupsG9.Checked Then
                    .Series.Add("Totalizer 2") : .Series("Totalizer 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Totalizer 2").ChartArea = "ChartArea1"
                    .Series.Add("Delta 2") : .Series("Delta 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 2").ChartArea = "ChartArea1"
                End If
                If bGroup(9) And mnuGroupsG10.Checked Then
                    .Series.Add("Counter 2") : .Series("Counter 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Counter 2").ChartArea = "ChartArea1"
                    If Not bGroup(8) And Not mnuGroupsG9.Checked Then .Series.Add("Delta 2") : .Series("Delta 2").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 2").ChartArea = "ChartArea1"
                End If
                If bGroup(11) And mnuGroupsG12.Checked Then
                    .Series.Add("Totalizer 3") : .Series("Totalizer 3").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Totalizer 3").ChartArea = "ChartArea1"
                    .Series.Add("Delta 3") : .Series("Delta 3").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 3").ChartArea = "ChartArea1"
                End If
                If bGroup(12) And mnuGroupsG13.Checked Then
                    .Series.Add("Counter 3") : .Series("Counter 3").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Counter 3").ChartArea = "ChartArea1"
                    If Not bGroup(11) And Not mnuGroupsG12.Checked Then .Series.Add("Delta 3") : .Series("Delta 3").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 3").ChartArea = "ChartArea1"
                End If
                If bGroup(14) And mnuGroupsG15.Checked Then
                    .Series.Add("Totalizer 4") : .Series("Totalizer 4").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Totalizer 4").ChartArea = "ChartArea1"
                    .Series.Add("Delta 4") : .Series("Delta 4").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 4").ChartArea = "ChartArea1"
                End If
                If bGroup(15) And mnuGroupsG16.Checked Then
                    .Series.Add("Counter 4") : .Series("Counter 4").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Counter 4").ChartArea = "ChartArea1"
                    If Not bGroup(14) And Not mnuGroupsG15.Checked Then .Series.Add("Delta 4") : .Series("Delta 4").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Delta 4").ChartArea = "ChartArea1"
                End If
                If bGroup(16) And mnuGroupsG17.Checked Then
                    .Series.Add("GSM") : .Series("GSM").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("GSM").ChartArea = "ChartArea1"
                End If
                If bGroup(17) And mnuGroupsG18.Checked Then
                    .Series.Add("GPS") : .Series("GPS").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("GPS").ChartArea = "ChartArea1"
                End If
                If bGroup(18) And mnuGroupsG19.Checked Then
                    .Series.Add("Radio") : .Series("Radio").ChartType = DataVisualization.Charting.SeriesChartType.Spline : .Series("Radio").ChartArea = "ChartArea1"
                End If

                Try
                    ' Each condition in this loop must match the one that created the series
                    ' above, because looking up a series that was not added raises an error. The
                    ' loop visits every slot from 0 to the last stored row.
                    For i As Integer = 0 To sIndex.Length - 1
                        If bGroup(0) And mnuGroupsG1.Checked Then
                            ' Each point is given only a Y value, converted from the stored text.
                            .Series("Dig IN 1").Points.Add(New Double() {CType(DIN1(i), Double)})
                            .Series("Dig IN 2").Points.Add(New Double() {CType(DIN2(i), Double)})
                            .Series("Dig IN 3").Points.Add(New Double() {CType(DIN3(i), Double)})
                            .Series("Dig IN 4").Points.Add(New Double() {CType(DIN4(i), Double)})
                            .Series("Out 1").Points.Add(New Double() {CType(DOUT1(i), Double)})
                            .Series("Out 2").Points.Add(New Double() {CType(DOUT2(i), Double)})
                            .Series("V Bat").Points.Add(New Double() {CType(VBAT(i), Double)})
                            .Series("Pow").Points.Add(New Double() {CType(POW(i), Double)})
                        End If
                        If bGroup(1) And mnuGroupsG2.Checked Then
                            .Series("Temp").Points.Add(New Double() {CType(TEMP(i), Double)})
                            If Not mnuOptHideMinMax.Checked Then
                                .Series("Temp Avg").Points.Add(New Double() {CType(TAVG(i), Double)})
                                .Series("Temp Min").Points.Add(New Double() {CType(TMIN(i), Double)})
                                .Series("Temp Max").Points.Add(New Double() {CType(TMAX(i), Double)})
                            End If
                        End If
                        If bGroup(2) And mnuGroupsG3.Checked Then
                            .Series("Analog 1").Points.Add(New Double() {CType(AI1(i), Double)})
                            If Not mnuOptHideMinMax.Checked Then
                                .Series("Analog 1 Avg").Points.Add(New Double() {CType(AAVG1(i), Double)})
                                .Series("Analog 1 Min").Points.Add(New Double() {CType(AMIN1(i), Double)})
                                .Series("Analog 1 Max").Points.Add(New Double() {CType(AMAX1(i), Double)})
                            End If
                        End If
                        If bGroup(3) And mnuGroupsG4.Checked Then
                            .Series("Analog 2").Points.Add(New Double() {CType(AI2(i), Double)})
                            If Not mnuOptHideMinMax.Checked Then
                                .Series("Analog 2 Avg").Points.Add(New Double() {CType(AAVG2(i), Double)})
                                .Series("Analog 2 Min").Points.Add(New Double() {CType(AMIN2(i), Double)})
                                .Series("Analog 2 Max").Points.Add(New Double() {CType(AMAX2(i), Double)})
                            End If
                        End If
                        If bGroup(5) And mnuGroupsG6.Checked Then
                            .Series("Totalizer 1").Points.Add(New Double() {CType(TOT1(i), Double)})
                            .Series("Delta 1").Points.Add(New Double() {CType(DELTA1(i), Double)})
                        End If
                        If bGroup(6) And mnuGroupsG7.Checked Then
                            .Series("Counter 1").Points.Add(New Double() {CType(CNT1(i), Double)})
                            ' This Delta condition copies the one used when the series was
                            ' created, so points go only to a Delta series the counter block
                            ' added.
                            If Not bGroup(5) And Not mnuGroupsG6.Checked Then .Series("Delta 1").Points.Add(New Double() {CType(DELTA1(i), Double)})
                        End If
                        If bGroup(8) And mnuGroupsG9.Checked Then
                            .Series("Totalizer 2").Points.Add(New Double() {CType(TOT2(i), Double)})
                            .Series("Delta 2").Points.Add(New Double() {CType(DELTA2(i), Double)})
                        End If
                        If bGroup(9) And mnuGroupsG10.Checked Then
                            .Series("Counter 2").Points.Add(New Double() {CType(CNT2(i), Double)})
                            If Not bGroup(8) And Not mnuGroupsG9.Checked Then .Series("Delta 2").Points.Add(New Double() {CType(DELTA2(i), Double)})
                        End If
                        If bGroup(11) And mnuGroupsG12.Checked Then
                            .Series("Totalizer 3").Points.Add(New Double() {CType(TOT3(i), Double)})
                            .Series("Delta 3").Points.Add(New Double() {CType(DELTA3(i), Double)})
                        End If
                        If bGroup(12) And mnuGroupsG13.Checked Then
                            .Series("Counter 3").Points.Add(New Double() {CType(CNT3(i), Double)})
                            If Not bGroup(11) And Not mnuGroupsG12.Checked Then .Series("Delta 3").Points.Add(New Double() {CType(DELTA3(i), Double)})
                        End If
                        If bGroup(14) And mnuGroupsG15.Checked Then
                            .Series("Totalizer 4").Points.Add(New Double() {CType(TOT4(i), Double)})
                            .Series("Delta 4").Points.Add(New Double() {CType(DELTA4(i), Double)})
                        End If
                        If bGroup(15) And mnuGroupsG16.Checked Then
                            .Series("Counter 4").Points.Add(New Double() {CType(CNT4(i), Double)})
                            If Not bGroup(14) And Not mnuGroupsG15.Checked Then .Series("Delta 4").Points.Add(New Double() {CType(DELTA4(i), Double)})
                        End If
                        If bGroup(16) And mnuGroupsG17.Checked Then
                            .Series("GSM").Points.Add(New Double() {CType(GSM(i), Double)})
                        End If
                        If bGroup(17) And mnuGroupsG18.Checked Then
                            .Series("GPS").Points.Add(New Double() {CType(GPS(i), Double)})
                        End If
                        If bGroup(18) And mnuGroupsG19.Checked Then
                            .Series("Radio").Points.Add(New Double() {CType(RADIO(i), Double)})
                        End If
                    Next
                Catch ex As Exception
                    ' The first value that fails to convert stops the fill for every series.
                    ' Points added before it remain, so series can end with different lengths. The
                    ' short message is shown to the user, and the full exception goes to the
                    ' console.
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Graph Render Error")
                    Console.WriteLine("GRAPH::RENDER::FILE::" & sLogFile & "::MSG" & ex.ToString)
                End Try
            End With
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies each present group's tick state into its saved setting. Absent groups are skipped, so
    ''' opening a file that lacks a group, whose item Parse_header has unticked, does not overwrite
    ''' the choice kept for files that have it. The hour groups have no setting.
    ''' </summary>
    Private Sub SaveGroupInfo()
        If bGroup(0) Then My.Settings.OptG1 = mnuGroupsG1.Checked
        If bGroup(1) Then My.Settings.OptG2 = mnuGroupsG2.Checked
        If bGroup(2) Then My.Settings.OptG3 = mnuGroupsG3.Checked
        If bGroup(3) Then My.Settings.OptG4 = mnuGroupsG4.Checked
        If bGroup(5) Then My.Settings.OptG6 = mnuGroupsG6.Checked
        If bGroup(6) Then My.Settings.OptG7 = mnuGroupsG7.Checked
        If bGroup(8) Then My.Settings.OptG9 = mnuGroupsG9.Checked
        If bGroup(9) Then My.Settings.OptG10 = mnuGroupsG10.Checked
        If bGroup(11) Then My.Settings.OptG12 = mnuGroupsG12.Checked
        If bGroup(12) Then My.Settings.OptG13 = mnuGroupsG13.Checked
        If bGroup(14) Then My.Settings.OptG15 = mnuGroupsG15.Checked
        If bGroup(15) Then My.Settings.OptG16 = mnuGroupsG16.Checked
        If bGroup(16) Then My.Settings.OptG17 = mnuGroupsG17.Checked
        If bGroup(17) Then My.Settings.OptG18 = mnuGroupsG18.Checked
        If bGroup(18) Then My.Settings.OptG19 = mnuGroupsG19.Checked
    End Sub

    ''' <summary>
    ''' Each group item handler saves the state of every group, not just the clicked one, and then
    ''' redraws with the new selection.
    ''' </summary>
    Private Sub mnuGroupsG1_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG1.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG2_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG2.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG3_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG3.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG4_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG4.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG5_Click(sender As Object, e As System.EventArgs)
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG6_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG6.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG7_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG7.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG8_Click(sender As Object, e As System.EventArgs)
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG9_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG9.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG10_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG10.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG11_Click(sender As Object, e As System.EventArgs)
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG12_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG12.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG13_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG13.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG14_Click(sender As Object, e As System.EventArgs)
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG15_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG15.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG16_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG16.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG17_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG17.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG18_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG18.Click
        SaveGroupInfo()
        Render()
    End Sub

    Private Sub mnuGroupsG19_Click(sender As Object, e As System.EventArgs) Handles mnuGroupsG19.Click
        SaveGroupInfo()
        Render()
    End Sub

    ''' <summary>
    ''' The setting follows Checked, which CheckOnClick has already flipped.
    ''' </summary>
    Private Sub mnuOptHideMinMax_Click(sender As Object, e As System.EventArgs) Handles mnuOptHideMinMax.Click
        ' Render reads the item's Checked state directly; the setting only carries the choice to
        ' the next window's Load.
        If Not mnuOptHideMinMax.Checked Then
            My.Settings.OptMMA = False
        Else
            My.Settings.OptMMA = True
        End If
        Render()
    End Sub

    Private Sub mnuOptLineMinMax_Click(sender As Object, e As System.EventArgs) Handles mnuOptLineMinMax.Click
        ' Flips the saved setting on each click, independently of the item's check state, and then
        ' redraws.
        If My.Settings.OptLineMMA = True Then
            My.Settings.OptLineMMA = False
        Else
            My.Settings.OptLineMMA = True
        End If
        Render()
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As System.EventArgs) Handles btnPrev.Click
        ' The target child comes from the index stored by the last WhereAmI call. WhereAmI then
        ' runs again so this form's buttons match the current child list.
        If frmMain.MdiChildren.Length = 0 Then Exit Sub
        If (iChildFormNumber - 1) >= 0 Then
            With frmMain.MdiChildren(iChildFormNumber - 1)
                .Focus()
            End With
        End If
        WhereAmI()
    End Sub

    Private Sub btnNext_Click(sender As Object, e As System.EventArgs) Handles btnNext.Click
        If frmMain.MdiChildren.Length = 0 Then Exit Sub
        ' The bounds test keeps the index inside the current child list even if children were
        ' closed after WhereAmI last ran.
        If (iChildFormNumber + 1) < frmMain.MdiChildren.Length Then
            With frmMain.MdiChildren(iChildFormNumber + 1)
                .Focus()
            End With
        End If
        WhereAmI()
    End Sub

    ''' <summary>
    ''' Must be set before the form loads. Load builds the window title from it and starts LoadFile,
    ''' which opens it.
    ''' </summary>
    Public sLogFile As String = ""
    ''' <summary>
    ''' Runs on the loader thread and reads the file as semicolon-separated fields, one row at a
    ''' time. Column 1 of each row selects its handling: LOG rows are stored, TYPE rows update the
    ''' group flags and menus, and anything else is logged. Rows that follow a TYPE row are read
    ''' with that row's layout. This method never calls Render, so the chart shows only the rows
    ''' stored when Render last ran.
    ''' </summary>
    Public Sub LoadFile()
        Using MyReader As New TextFieldParser(sLogFile)
            MyReader.TextFieldType = FieldType.Delimited
            MyReader.SetDelimiters(";")
            Dim currentRow() As String
            'Loop through all lines in the file.
            Dim iColumn As Int16
            Try
                While Not MyReader.EndOfData
                    currentRow = MyReader.ReadFields()
                    ' The lock is taken for one row at a time, so Render can run between rows and
                    ' never sees a row half stored.
                    SyncLock oRowLock
                        If currentRow(1) = "LOG" Then
                            ' The first LOG row fills the slot that every array already has. Each
                            ' later row grows the arrays by one. sIndex grows first, so the other
                            ' arrays are sized from its new length and end up one slot longer.
                            ' Example: with one row stored, sIndex gets bound 1 (length 2) and the
                            ' others bound 2 (length 3). Writes use sIndex.Length - 1, and Render
                            ' loops over sIndex, so the extra slot is never read.
                            If bFirstVal Then
                                ReDim Preserve sIndex(sIndex.Length)
                                ReDim Preserve sType(sIndex.Length)
                                ReDim Preserve sDateTime(sIndex.Length)
                                ReDim Preserve DIN1(sIndex.Length)
                                ReDim Preserve DIN2(sIndex.Length)
                                ReDim Preserve DIN3(sIndex.Length)
                                ReDim Preserve DIN4(sIndex.Length)
                                ReDim Preserve DOUT1(sIndex.Length)
                                ReDim Preserve DOUT2(sIndex.Length)
                                ReDim Preserve VBAT(sIndex.Length)
                                ReDim Preserve POW(sIndex.Length)
                                ReDim Preserve TEMP(sIndex.Length)
                                ReDim Preserve TAVG(sIndex.Length)
                                ReDim Preserve TMIN(sIndex.Length)
                                ReDim Preserve TMAX(sIndex.Length)
                                ReDim Preserve AI1(sIndex.Length)
                                ReDim Preserve AAVG1(sIndex.Length)
                                ReDim Preserve AMIN1(sIndex.Length)
                                ReDim Preserve AMAX1(sIndex.Length)
                                ReDim Preserve AI2(sIndex.Length)
                                ReDim Preserve AAVG2(sIndex.Length)
                                ReDim Preserve AMIN2(sIndex.Length)
                                ReDim Preserve AMAX2(sIndex.Length)
                                ReDim Preserve HOUR1(sIndex.Length)
                                ReDim Preserve TOT1(sIndex.Length)
                                ReDim Preserve CNT1(sIndex.Length)
                                ReDim Preserve DELTA1(sIndex.Length)
                                ReDim Preserve HOUR2(sIndex.Length)
                                ReDim Preserve TOT2(sIndex.Length)
                                ReDim Preserve CNT2(sIndex.Length)
                                ReDim Preserve DELTA2(sIndex.Length)
                                ReDim Preserve HOUR3(sIndex.Length)
                                ReDim Preserve TOT3(sIndex.Length)
                                ReDim Preserve CNT3(sIndex.Length)
                                ReDim Preserve DELTA3(sIndex.Length)
                                ReDim Preserve HOUR4(sIndex.Length)
                                ReDim Preserve TOT4(sIndex.Length)
                                ReDim Preserve CNT4(sIndex.Length)
                                ReDim Preserve DELTA4(sIndex.Length)
                                ReDim Preserve GPS(sIndex.Length)
                                ReDim Preserve GSM(sIndex.Length)
                                ReDim Preserve RADIO(sIndex.Length)
                            End If
                            ' iColumn is only a working variable; Parse_Fields resets it to 2 on
                            ' every call.
                            Parse_Fields(currentRow, iColumn)
                            bFirstVal = True
                        ElseIf currentRow(1) = "TYPE" Then
                            Parse_header(currentRow)
                        Else
                            ' Rows of any other type, including a repeated header, are written to
                            ' the console and skipped.
                            Console.WriteLine("GRAPH::LOAD::HEADER_ERR::" & String.Join(";", currentRow))
                        End If
                    End SyncLock
                End While
            Catch ex As Exception
                ' Any read error, such as a malformed line or a row with fewer than two fields,
                ' ends the load. Rows already stored stay and can still be drawn.
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Graph Load Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' One flag per column group, set by Parse_header from the last TYPE row: 0 digital, 1
    ''' temperature, 2 and 3 analog, then hour, totalizer and counter for sets 1 to 4 at 4 to 15,
    ''' then 16 GSM, 17 GPS and 18 RADIO. Index 19 is never set.
    ''' </summary>
    Dim bGroup(19) As Boolean

    ''' <summary>
    ''' LoadFile holds it while it stores a row and Render while it reads the rows, so Render never
    ''' sees a row or a TYPE row half stored.
    ''' </summary>
    Dim oRowLock As New Object

    ''' <summary>
    ''' Stays False until the first LOG row is stored, so that row fills the initial slot instead of
    ''' growing the arrays.
    ''' </summary>
    Dim bFirstVal As Boolean = False

    'TYPE;DIN1;DIN2;DIN3;DIN4;DOUT1;DOUT2;VBAT;POW
    Dim sIndex(0) As String
    Dim sType(0) As String
    Dim sDateTime(0) As String
    Dim DIN1(0) As String
    Dim DIN2(0) As String
    Dim DIN3(0) As String
    Dim DIN4(0) As String
    Dim DOUT1(0) As String
    Dim DOUT2(0) As String
    Dim VBAT(0) As String
    Dim POW(0) As String
    'TEMP
    'TAVG
    'TMIN
    'TMAX
    Dim TEMP(0) As String
    Dim TAVG(0) As String
    Dim TMIN(0) As String
    Dim TMAX(0) As String
    'AI1
    'AAVG1
    'AMIN1
    'AMAX1
    Dim AI1(0) As String
    Dim AAVG1(0) As String
    Dim AMIN1(0) As String
    Dim AMAX1(0) As String
    'AI2
    'AAVG2
    'AMIN2
    'AMAX2
    Dim AI2(0) As String
    Dim AAVG2(0) As String
    Dim AMIN2(0) As String
    Dim AMAX2(0) As String
    'HOUR1
    'TOT1
    'CNT1
    'DELTA1
    Dim HOUR1(0) As String
    Dim TOT1(0) As String
    Dim CNT1(0) As String
    Dim DELTA1(0) As String
    'HOUR2
    'TOT2
    'CNT2
    'DELTA2
    Dim HOUR2(0) As String
    Dim TOT2(0) As String
    Dim CNT2(0) As String
    Dim DELTA2(0) As String
    'HOUR3
    'TOT3
    'CNT3
    'DELTA3
    Dim HOUR3(0) As String
    Dim TOT3(0) As String
    Dim CNT3(0) As String
    Dim DELTA3(0) As String
    'HOUR4
    'TOT4
    'CNT4
    'DELTA4
    Dim HOUR4(0) As String
    Dim TOT4(0) As String
    Dim CNT4(0) As String
    Dim DELTA4(0) As String
    'GSM
    Dim GSM(0) As String
    'GPS
    Dim GPS(0) As String
    'RADIO
    Dim RADIO(0) As String

    ''' <summary>
    ''' This form's position in the main form's MDI child list, as found by the last WhereAmI call.
    ''' btnPrev and btnNext step from it.
    ''' </summary>
    Dim iChildFormNumber As Long
End Class

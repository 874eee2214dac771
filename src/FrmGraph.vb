''' <summary>
''' Reads a semicolon-separated log file on a background worker into one string list per column,
''' then draws the chosen column groups as line series in a chart that lives in an MDI child of
''' FrmMain. A "TYPE" line fills the column-name map and the group flags, which also enable and
''' check the group menu items. Each "LOG" line after it appends one value to every list of a
''' present group, so equal indexes across the lists refer to the same row. When the worker ends,
''' the form is shown and a helper thread calls Render on the UI thread. Menu clicks save the
''' choices to settings and render again. Mouse moves turn the chart cursor into a row and write
''' that row's values into the legend and FrmMain's status labels, and Prev/Next activate
''' neighbouring MDI children.
''' </summary>
Public Class FrmGraph
    Public CsvLogFile As String = ""  ' Naam van het te plotten csv-logfile
    ''' <summary>
    ''' One flag per column group, set by Parse_header from the header names: 0 DIN1, 1 TEMP, 2 AI1,
    ''' 3 AI2, 4 HOUR1, 5 TOT1, 6 CNT1, 7 HOUR2, 8 TOT2, 9 CNT2, 10 HOUR3, 11 TOT3, 12 CNT3, 13
    ''' HOUR4, 14 TOT4, 15 CNT4, 16 GSM, 17 GPS, 18 RADIO. The HOUR flags (4, 7, 10, 13) have no
    ''' menu item and only drive the status labels in MouseMove.
    ''' </summary>
    Private bGroup(19) As Boolean
    Private bFirstVal As Boolean = False
    ''' <summary>
    ''' These fields are declared without an As clause, so they are typed Object and every call on
    ''' them binds late. Each list gets one string per accepted LOG line, in file order. Lists of
    ''' groups missing from the header stay empty.
    ''' </summary>
    Private sIndex = New List(Of String)
    Private sType = New List(Of String)
    ''' <summary>
    ''' The third field of each LOG line; MouseMove shows the entry for the cursor's row in
    ''' FrmMain's X label.
    ''' </summary>
    Private sDateTime = New List(Of String)
    Private DIN1 = New List(Of String)
    Private DIN2 = New List(Of String)
    Private DIN3 = New List(Of String)
    Private DIN4 = New List(Of String)
    Private DOUT1 = New List(Of String)
    Private DOUT2 = New List(Of String)
    Private VBAT = New List(Of String)
    Private POW = New List(Of String)
    Private TEMP = New List(Of String)
    Private TAVG = New List(Of String)
    Private TMIN = New List(Of String)
    Private TMAX = New List(Of String)
    Private AI1 = New List(Of String)
    Private AAVG1 = New List(Of String)
    Private AMIN1 = New List(Of String)
    Private AMAX1 = New List(Of String)
    Private AI2 = New List(Of String)
    Private AAVG2 = New List(Of String)
    Private AMIN2 = New List(Of String)
    Private AMAX2 = New List(Of String)
    Private HOUR1 = New List(Of String)
    Private TOT1 = New List(Of String)
    Private CNT1 = New List(Of String)
    Private DELTA1 = New List(Of String)
    Private HOUR2 = New List(Of String)
    Private TOT2 = New List(Of String)
    Private CNT2 = New List(Of String)
    Private DELTA2 = New List(Of String)
    Private HOUR3 = New List(Of String)
    Private TOT3 = New List(Of String)
    Private CNT3 = New List(Of String)
    Private DELTA3 = New List(Of String)
    Private HOUR4 = New List(Of String)
    Private TOT4 = New List(Of String)
    Private CNT4 = New List(Of String)
    Private DELTA4 = New List(Of String)
    Private GSM = New List(Of String)
    Private GPS = New List(Of String)
    Private RADIO = New List(Of String)

    ''' <summary>
    ''' This form's position in FrmMain.MdiChildren, found by WhereAmI and used by Prev/Next as the
    ''' base for the neighbouring index.
    ''' </summary>
    Private iChildFormNumber As Long

    ''' <summary>
    ''' Sets Prev/Next visibility from this form's place among the MDI children. Both buttons start
    ''' hidden and stay hidden with fewer than two children. Example: with three children and this
    ''' form at index 1, Next shows (1 &lt; 2) and Prev shows (1 &gt; 0); at index 2 only Prev
    ''' shows.
    ''' </summary>
    Private Sub WhereAmI()
        btnNext.Visible = False
        btnPrev.Visible = False

        ' alleen wanneer ook een andere form open is.
        If FrmMain.MdiChildren.Length < 2 Then Exit Sub ' 1 form open
        ' The form is found by comparing window titles, so the first child whose title equals this
        ' one is taken as this form.
        For Indx As Integer = 0 To FrmMain.MdiChildren.Length - 1
            If FrmMain.MdiChildren(Indx).Text = Me.Text Then
                iChildFormNumber = Indx
                ' Next is offered only when a child follows this one. When the match is the last
                ' child, the loop runs on without exiting, and Next stays hidden.
                If iChildFormNumber >= 0 And iChildFormNumber < FrmMain.MdiChildren.Length - 1 Then
                    btnNext.Visible = True
                    Exit For
                End If
            End If
        Next
        ' Prev is offered whenever the found index is above 0, whether or not Next was shown.
        If iChildFormNumber <= FrmMain.MdiChildren.Length - 1 And iChildFormNumber > 0 Then btnPrev.Visible = True
    End Sub

    ''' <summary>
    ''' Runs each time the form comes to the front, because other children may have opened or closed
    ''' since the last time. WhereAmI runs before the resize because the chart width depends on
    ''' which buttons are visible.
    ''' </summary>
    Private Sub FrmGraph_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The form stays hidden until FinalizeLoading, so activation during loading does nothing.
        If Not Me.Visible Then Exit Sub
        ' Load_lng is given this form so its texts are set again on every activation.
        Call Load_lng(Me) ' menu-tekst in juiste taal
        WhereAmI()
        Call FrmGraph_Resize(Me, e)
    End Sub

    ''' <summary>
    ''' Releases the row data, the chart and the worker when the window closes, then updates
    ''' FrmMain's menus if no other child remains.
    ''' </summary>
    Private Sub FrmGraph_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        sIndex.Clear()
        sType.Clear()
        sDateTime.Clear()
        DIN1.Clear()
        DIN2.Clear()
        DIN3.Clear()
        DIN4.Clear()
        DOUT1.Clear()
        DOUT2.Clear()
        VBAT.Clear()
        POW.Clear()
        TEMP.Clear()
        TAVG.Clear()
        TMIN.Clear()
        TMAX.Clear()
        AI1.Clear()
        AAVG1.Clear()
        AMIN1.Clear()
        AMAX1.Clear()
        AI2.Clear()
        AAVG2.Clear()
        AMIN2.Clear()
        AMAX2.Clear()
        HOUR1.Clear()
        TOT1.Clear()
        CNT1.Clear()
        DELTA1.Clear()
        HOUR2.Clear()
        TOT2.Clear()
        CNT2.Clear()
        DELTA2.Clear()
        HOUR3.Clear()
        TOT3.Clear()
        CNT3.Clear()
        DELTA3.Clear()
        HOUR4.Clear()
        TOT4.Clear()
        CNT4.Clear()
        DELTA4.Clear()
        GSM.Clear()
        GPS.Clear()
        RADIO.Clear()
        ' Series and areas are cleared before the chart is disposed, so no series is left pointing
        ' to a removed area.
        Chart1.Series.Clear()
        Chart1.ChartAreas.Clear()
        Chart1.Dispose()

        ' The header map and name set are emptied too, so nothing from this file remains in the
        ' form's collections.
        ColumnIndices.Clear()
        EnabledColumns.Clear()
        ' The worker is disposed here. A helper thread from StartLoading that is still waiting
        ' ends through the exception it catches when Invoke fails on the closed form.
        BgwLoader.Dispose()
        ' With no other graph open, the main menu items for closing and window switching are
        ' turned off. Whether this form is still among the children here differs per runtime.
        If Not FrmMain.MdiChildren.Any(Function(f) f IsNot Me) Then
            ' Geen ander form open ? Dan kan CloseAll weg - knop Bestand-Sluit-Alles en menu window uitschakelern
            FrmMain.mnuFileClose.Enabled = False
            ' Close-all and the window menu are turned off together with close, since none of them
            ' has a target without another graph.
            FrmMain.mnuFileCloseAll.Enabled = False
            FrmMain.mnuWindow.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Prepares the hidden MDI child and its title. The file itself is read later through
    ''' StartLoading.
    ''' </summary>
    Private Sub FrmGraph_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Hidden on purpose: the Activated handler exits while Visible is False, and
        ' FinalizeLoading makes the form visible once the data is read.
        Visible = False
        ' FrmMain is used as the MDI parent, which makes this form one of the MdiChildren that
        ' WhereAmI and Prev/Next walk through.
        MdiParent = FrmMain
        With Chart1
            .Top = 0
            .Left = 0
            .Height = ClientSize.Height
            .Width = ClientSize.Width
        End With
        Text = CsvLogFile.Replace(".csv", "").Replace(".CSV", "").Substring(CsvLogFile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        ' The hide-min/max choice comes from the saved setting, and the click handler of the same
        ' item writes it back.
        mnuOptHideMinMax.Checked = My.Settings.OptMMA
        Me.BackColor = Chart1.BackColor

        ' GUI: Legen
        With FrmMain
            ' The four hour labels on FrmMain are shared by all graphs. They start hidden and only
            ' MouseMove shows them for groups whose HOUR column exists.
            .tslblHour1.Visible = False
            .tslblHour2.Visible = False
            .tslblHour3.Visible = False
            .tslblHour4.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' The chart fills the client area except for the visible side buttons. With a client width of
    ''' 725 and both buttons 35 wide, the chart gets Left 35 and Width 655.
    ''' </summary>
    Private Sub FrmGraph_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Errors during layout, such as while the form is being built or closed, are swallowed so
        ' that resizing never fails.
        Try
            Chart1.Top = 0
            Chart1.Height = Me.ClientSize.Height
            If btnPrev.Visible Then
                Chart1.Width = Me.ClientSize.Width - btnPrev.Width
                Chart1.Left = btnPrev.Width
            Else
                Chart1.Width = Me.ClientSize.Width
                Chart1.Left = 0
            End If
            With Chart1
                ' Only the width shrinks for Next, so the room it needs is taken from the right
                ' side of the chart.
                .Width -= If(btnNext.Visible, btnNext.Width, 0)
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns the mouse position into a row and shows that row's values. It works only once the
    ''' chart cursor has a position, in the legend texts and in FrmMain's status labels.
    ''' </summary>
    Private Sub Chart1_MouseMove(sender As Object, e As MouseEventArgs) Handles Chart1.MouseMove
        ' De muis-locatie in de chart omzetten in een waarde
        Dim iXPos As Integer
        Try
            ' The cursor position is NaN until it has been set, so nothing is shown before then. A
            ' missing chart area throws and is caught below.
            If Double.IsNaN(Chart1.ChartAreas(0).CursorX.Position) OrElse Double.IsInfinity(Chart1.ChartAreas(0).CursorX.Position) Then Exit Sub
            With FrmMain
                If Not .tslblX.Visible Then .tslblX.Visible = True
                ' Points are added without X values, so the chart places them at 1, 2, 3 and so
                ' on. Subtracting 1 gives the list index; a cursor at position 5 reads
                ' sDateTime(4). The position is read after the cursor is moved to the mouse.
                Chart1.ChartAreas(0).CursorX.SetCursorPixelPosition(New Point(e.X, e.Y), True)
                ' Position is a Double and is rounded to an Integer on assignment. A cursor at 7.4
                ' gives 7, minus 1 gives row 6.
                iXPos = Chart1.ChartAreas(0).CursorX.Position - 1
                ' Positions left of the first point or right of the last row stop here, before any
                ' list is indexed.
                If iXPos < 0 OrElse iXPos >= sDateTime.Count Then Exit Sub

                .tslblX.Text = .tslblX.ToolTipText + ": " & sDateTime(iXPos)

                ' Every series on the chart gets its legend text rewritten for this row, so the
                ' legend doubles as a value readout.
                For Each s As DataVisualization.Charting.Series In Chart1.Series
                    If iXPos < s.Points.Count Then
                        ' Only the first Y value is shown. "Temp" gets a degree suffix and "GSM"
                        ' gets "dB", so a Temp point of 21.5 reads "Temp: 21.5°C".
                        s.LegendText = s.Name + ": " + CStr(s.Points(iXPos).YValues(0)) + If(s.Name = "Temp", "°C", "") + If(s.Name = "GSM", "dB", "")

                    Else
                        ' A series with fewer points than the row index, such as one that stopped
                        ' filling after a render error, shows N/A instead of throwing.
                        s.LegendText = s.Name + ": N/A"

                    End If
                Next

                ' Bij MouseMove de benodigde gegevens in de statusbar zetten
                If bGroup(4) AndAlso iXPos < HOUR1.Count Then
                    .tslblHour1.Visible = True
                    .tslblHour1.Text = .tslblHour1.ToolTipText & ": " & Clock(HOUR1(iXPos), True, True, False, False)
                Else
                    .tslblHour1.Visible = False
                End If
                ' Same rule for HOUR2, flag 7.
                If bGroup(7) AndAlso iXPos < HOUR2.Count Then
                    .tslblHour2.Visible = True
                    .tslblHour2.Text = .tslblHour2.ToolTipText & ": " & Clock(HOUR2(iXPos), True, True, False, False)
                Else
                    .tslblHour2.Visible = False
                End If
                ' Same rule for HOUR3, flag 10.
                If bGroup(10) AndAlso iXPos < HOUR3.Count Then
                    .tslblHour3.Visible = True
                    .tslblHour3.Text = .tslblHour3.ToolTipText & ": " & Clock(HOUR3(iXPos), True, True, False, False)
                Else
                    .tslblHour3.Visible = False
                End If
                ' Same rule for HOUR4, flag 13.
                If bGroup(13) AndAlso iXPos < HOUR4.Count Then
                    .tslblHour4.Visible = True
                    .tslblHour4.Text = .tslblHour4.ToolTipText & ": " & Clock(HOUR4(iXPos), True, True, False, False)
                Else
                    .tslblHour4.Visible = False
                End If
            End With
        Catch ex As Exception
            ' Errors only reach the console, so a bad mouse move never interrupts the user.
            Console.WriteLine("MouseMove: " & ex.ToString)
        End Try
    End Sub

    ' ====================================================================================================================================
    Private ColumnIndices As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' ColumnIndices maps each header name to its field position, and EnabledColumns holds the same
    ''' names for quick presence checks. Both are refilled by each TYPE line and read by
    ''' Parse_Fields for every LOG line.
    ''' </summary>
    Private EnabledColumns As New HashSet(Of String)

    ''' <summary>
    ''' Builds the name-to-position map from a TYPE line and derives the group flags from it. Every
    ''' TYPE line starts the map over, so a later header replaces an earlier one. If a name appears
    ''' twice, its last position wins, because the indexer overwrites.
    ''' </summary>
    Private Sub Parse_header(sFields() As String)
        ' Maak dictionary zodat getal en kolomnaam naar elkaar toe zijn te vertalen
        ColumnIndices.Clear()
        EnabledColumns.Clear()
        For iCol As Integer = 0 To sFields.Length - 1
            ColumnIndices(sFields(iCol)) = iCol
            EnabledColumns.Add(sFields(iCol))
        Next

        ' Kolomnamen van de velden die in de graph beschikbaar kunnen zijn
        bGroup(0) = EnabledColumns.Contains("DIN1")
        ' Each single-line If runs everything between Then and Else when true. A present group
        ' gets its menu item enabled and checked from its saved setting. An absent group gets it
        ' disabled and unchecked, which keeps Render and SaveGroupInfo from using it.
        If bGroup(0) Then mnuGroupsG1.Enabled = True : mnuGroupsG1.Checked = My.Settings.OptG1 Else mnuGroupsG1.Enabled = False : mnuGroupsG1.Checked = False
        bGroup(1) = EnabledColumns.Contains("TEMP")
        If bGroup(1) Then mnuGroupsG2.Enabled = True : mnuGroupsG2.Checked = My.Settings.OptG2 Else mnuGroupsG2.Enabled = False : mnuGroupsG2.Checked = False
        bGroup(2) = EnabledColumns.Contains("AI1")
        If bGroup(2) Then mnuGroupsG3.Enabled = True : mnuGroupsG3.Checked = My.Settings.OptG3 Else mnuGroupsG3.Enabled = False : mnuGroupsG3.Checked = False
        bGroup(3) = EnabledColumns.Contains("AI2")
        If bGroup(3) Then mnuGroupsG4.Enabled = True : mnuGroupsG4.Checked = My.Settings.OptG4 Else mnuGroupsG4.Enabled = False : mnuGroupsG4.Checked = False
        ' HOUR1 has no menu item; its flag only lets Parse_Fields collect the column and MouseMove
        ' show it.
        bGroup(4) = EnabledColumns.Contains("HOUR1")
        bGroup(5) = EnabledColumns.Contains("TOT1")
        If bGroup(5) Then mnuGroupsG6.Enabled = True : mnuGroupsG6.Checked = My.Settings.OptG6 Else mnuGroupsG6.Enabled = False : mnuGroupsG6.Checked = False
        bGroup(6) = EnabledColumns.Contains("CNT1")
        If bGroup(6) Then mnuGroupsG7.Enabled = True : mnuGroupsG7.Checked = My.Settings.OptG7 Else mnuGroupsG7.Enabled = False : mnuGroupsG7.Checked = False
        'Waarschijnlijk een Core-module
        bGroup(7) = EnabledColumns.Contains("HOUR2")
        bGroup(8) = EnabledColumns.Contains("TOT2")
        If bGroup(8) Then mnuGroupsG9.Enabled = True : mnuGroupsG9.Checked = My.Settings.OptG9 Else mnuGroupsG9.Enabled = False : mnuGroupsG9.Checked = False
        bGroup(9) = EnabledColumns.Contains("CNT2")
        If bGroup(9) Then mnuGroupsG10.Enabled = True : mnuGroupsG10.Checked = My.Settings.OptG10 Else mnuGroupsG10.Enabled = False : mnuGroupsG10.Checked = False
        ' HOUR3 and HOUR4 follow the same pattern.
        bGroup(10) = EnabledColumns.Contains("HOUR3")
        bGroup(11) = EnabledColumns.Contains("TOT3")
        If bGroup(11) Then mnuGroupsG12.Enabled = True : mnuGroupsG12.Checked = My.Settings.OptG12 Else mnuGroupsG12.Enabled = False : mnuGroupsG12.Checked = False
        bGroup(12) = EnabledColumns.Contains("CNT3")
        If bGroup(12) Then mnuGroupsG13.Enabled = True : mnuGroupsG13.Checked = My.Settings.OptG13 Else mnuGroupsG13.Enabled = False : mnuGroupsG13.Checked = False
        bGroup(13) = EnabledColumns.Contains("HOUR4")
        bGroup(14) = EnabledColumns.Contains("TOT4")
        If bGroup(14) Then mnuGroupsG15.Enabled = True : mnuGroupsG15.Checked = My.Settings.OptG15 Else mnuGroupsG15.Enabled = False : mnuGroupsG15.Checked = False
        bGroup(15) = EnabledColumns.Contains("CNT4")
        If bGroup(15) Then mnuGroupsG16.Enabled = True : mnuGroupsG16.Checked = My.Settings.OptG16 Else mnuGroupsG16.Enabled = False : mnuGroupsG16.Checked = False

        ' GSM, GPS and RADIO each form a group of one column with their own menu item and setting.
        bGroup(16) = EnabledColumns.Contains("GSM")
        If bGroup(16) Then mnuGroupsG17.Enabled = True : mnuGroupsG17.Checked = My.Settings.OptG17 Else mnuGroupsG17.Enabled = False : mnuGroupsG17.Checked = False
        bGroup(17) = EnabledColumns.Contains("GPS")
        If bGroup(17) Then mnuGroupsG18.Enabled = True : mnuGroupsG18.Checked = My.Settings.OptG18 Else mnuGroupsG18.Enabled = False : mnuGroupsG18.Checked = False
        bGroup(18) = EnabledColumns.Contains("RADIO")
        If bGroup(18) Then mnuGroupsG19.Enabled = True : mnuGroupsG19.Checked = My.Settings.OptG19 Else mnuGroupsG19.Enabled = False : mnuGroupsG19.Checked = False
    End Sub

    ' ====================================================================================================================================
    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    ''' <summary>
    ''' Fields 0, 1 and 2 are always taken as index, type and date-time. A column listed in the
    ''' group but missing from the header gives "". A line shorter than the header is left out
    ''' whole, so every list keeps one entry per line.
    ''' </summary>
    Private Sub Parse_Fields(sFields() As String, Place As Integer)
        Try
            ' Checks every mapped position against this line. Example: with a 30-column header and
            ' a line of 28 fields, position 28 or 29 exists, so the line adds nothing to any list.
            If ColumnIndices.Values.Any(Function(iCol) iCol >= sFields.Length) Then Exit Sub
            ' We gaan uit van dat de gegevens in de volgende kolommen staan :

            sIndex.Add(sFields(0))
            sType.Add(sFields(1))
            sDateTime.Add(sFields(2))

            ' A group's lists grow only when its key column exists. Other columns of the group
            ' that the header lacks still get "" so their lists keep step with the rows.
            If bGroup(0) Then
                DIN1.Add(If(ColumnIndices.ContainsKey("DIN1"), sFields(ColumnIndices("DIN1")), ""))
                DIN2.Add(If(ColumnIndices.ContainsKey("DIN2"), sFields(ColumnIndices("DIN2")), ""))
                DIN3.Add(If(ColumnIndices.ContainsKey("DIN3"), sFields(ColumnIndices("DIN3")), ""))
                DIN4.Add(If(ColumnIndices.ContainsKey("DIN4"), sFields(ColumnIndices("DIN4")), ""))
                DOUT1.Add(If(ColumnIndices.ContainsKey("DOUT1"), sFields(ColumnIndices("DOUT1")), ""))
                DOUT2.Add(If(ColumnIndices.ContainsKey("DOUT2"), sFields(ColumnIndices("DOUT2")), ""))
                VBAT.Add(If(ColumnIndices.ContainsKey("VBAT"), sFields(ColumnIndices("VBAT")), ""))
                POW.Add(If(ColumnIndices.ContainsKey("POW"), sFields(ColumnIndices("POW")), ""))
            End If
            If bGroup(1) Then
                TEMP.Add(If(ColumnIndices.ContainsKey("TEMP"), sFields(ColumnIndices("TEMP")), ""))
                TAVG.Add(If(ColumnIndices.ContainsKey("TAVG"), sFields(ColumnIndices("TAVG")), ""))
                TMIN.Add(If(ColumnIndices.ContainsKey("TMIN"), sFields(ColumnIndices("TMIN")), ""))
                TMAX.Add(If(ColumnIndices.ContainsKey("TMAX"), sFields(ColumnIndices("TMAX")), ""))
            End If
            If bGroup(2) Then
                AI1.Add(If(ColumnIndices.ContainsKey("AI1"), sFields(ColumnIndices("AI1")), ""))
                AAVG1.Add(If(ColumnIndices.ContainsKey("AAVG1"), sFields(ColumnIndices("AAVG1")), ""))
                AMIN1.Add(If(ColumnIndices.ContainsKey("AMIN1"), sFields(ColumnIndices("AMIN1")), ""))
                AMAX1.Add(If(ColumnIndices.ContainsKey("AMAX1"), sFields(ColumnIndices("AMAX1")), ""))
            End If
            If bGroup(3) Then
                AI2.Add(If(ColumnIndices.ContainsKey("AI2"), sFields(ColumnIndices("AI2")), ""))
                AAVG2.Add(If(ColumnIndices.ContainsKey("AAVG2"), sFields(ColumnIndices("AAVG2")), ""))
                AMIN2.Add(If(ColumnIndices.ContainsKey("AMIN2"), sFields(ColumnIndices("AMIN2")), ""))
                AMAX2.Add(If(ColumnIndices.ContainsKey("AMAX2"), sFields(ColumnIndices("AMAX2")), ""))
            End If
            If bGroup(4) Then
                HOUR1.Add(If(ColumnIndices.ContainsKey("HOUR1"), sFields(ColumnIndices("HOUR1")), ""))
            End If
            ' DELTA1 is filled by the TOT1 branch or, when TOT1 is absent, by the CNT1 branch
            ' below. It gets one entry per line when either group is present and never two.
            If bGroup(5) Then
                TOT1.Add(If(ColumnIndices.ContainsKey("TOT1"), sFields(ColumnIndices("TOT1")), ""))
                DELTA1.Add(If(ColumnIndices.ContainsKey("DELTA1"), sFields(ColumnIndices("DELTA1")), ""))
            End If
            If bGroup(6) Then
                CNT1.Add(If(ColumnIndices.ContainsKey("CNT1"), sFields(ColumnIndices("CNT1")), ""))
                ' This mirrors the condition Render uses for the counter-owned "Delta 1" series.
                If Not bGroup(5) Then
                    DELTA1.Add(If(ColumnIndices.ContainsKey("DELTA1"), sFields(ColumnIndices("DELTA1")), ""))
                End If
            End If
            ' alleen in Core module
            If bGroup(7) Then
                HOUR2.Add(If(ColumnIndices.ContainsKey("HOUR2"), sFields(ColumnIndices("HOUR2")), ""))
            End If

            ' TOT2/CNT2, TOT3/CNT3 and TOT4/CNT4 share their DELTA column in the same way as group
            ' 1.
            If bGroup(8) Then
                TOT2.Add(If(ColumnIndices.ContainsKey("TOT2"), sFields(ColumnIndices("TOT2")), ""))
                DELTA2.Add(If(ColumnIndices.ContainsKey("DELTA2"), sFields(ColumnIndices("DELTA2")), ""))
            End If
            If bGroup(9) Then
                CNT2.Add(If(ColumnIndices.ContainsKey("CNT2"), sFields(ColumnIndices("CNT2")), ""))
                If Not bGroup(8) Then
                    DELTA2.Add(If(ColumnIndices.ContainsKey("DELTA2"), sFields(ColumnIndices("DELTA2")), ""))
                End If
            End If
            If bGroup(10) Then
                HOUR3.Add(If(ColumnIndices.ContainsKey("HOUR3"), sFields(ColumnIndices("HOUR3")), ""))
            End If
            If bGroup(11) Then
                TOT3.Add(If(ColumnIndices.ContainsKey("TOT3"), sFields(ColumnIndices("TOT3")), ""))
                DELTA3.Add(If(ColumnIndices.ContainsKey("DELTA3"), sFields(ColumnIndices("DELTA3")), ""))
            End If
            If bGroup(12) Then
                CNT3.Add(If(ColumnIndices.ContainsKey("CNT3"), sFields(ColumnIndices("CNT3")), ""))
                If Not bGroup(11) Then
                    DELTA3.Add(If(ColumnIndices.ContainsKey("DELTA3"), sFields(ColumnIndices("DELTA3")), ""))
                End If
            End If
            If bGroup(13) Then
                HOUR4.Add(If(ColumnIndices.ContainsKey("HOUR4"), sFields(ColumnIndices("HOUR4")), ""))
            End If
            If bGroup(14) Then
                TOT4.Add(If(ColumnIndices.ContainsKey("TOT4"), sFields(ColumnIndices("TOT4")), ""))
                DELTA4.Add(If(ColumnIndices.ContainsKey("DELTA4"), sFields(ColumnIndices("DELTA4")), ""))
            End If
            If bGroup(15) Then
                CNT4.Add(If(ColumnIndices.ContainsKey("CNT4"), sFields(ColumnIndices("CNT4")), ""))
                If Not bGroup(14) Then
                    DELTA4.Add(If(ColumnIndices.ContainsKey("DELTA4"), sFields(ColumnIndices("DELTA4")), ""))
                End If
            End If
            If bGroup(16) Then
                GSM.Add(If(ColumnIndices.ContainsKey("GSM"), sFields(ColumnIndices("GSM")), ""))
                ' Lege en foutieve (niet-numerieke) veldwaarden omzetten naar 0, want anders valt dat als spike met waarde 0.
                If Not IsNumeric(GSM(GSM.count - 1)) Then GSM(GSM.Count - 1) = "0"
            End If

            If bGroup(17) Then
                GPS.Add(If(ColumnIndices.ContainsKey("GPS"), sFields(ColumnIndices("GPS")), ""))
                ' Lege en foutieve (niet-numerieke) veldwaarden omzetten naar 0, want anders valt dat als spike met waarde 0.
                If Not IsNumeric(GPS(GPS.count - 1)) Then GPS(GPS.Count - 1) = "0"
            End If

            If bGroup(18) Then
                RADIO.Add(If(ColumnIndices.ContainsKey("RADIO"), sFields(ColumnIndices("RADIO")), ""))
            End If
        Catch ex As Exception
            ' A failure is only written to the console, together with the file name, and reading
            ' goes on with the next line.
            Console.WriteLine("GRAPH::PARSE_FIELDS::FILE::" & Me.CsvLogFile & "::MSG" & ex.Message)
        End Try
    End Sub

    ' ====================================================================================================================================
    Private RenderBusy As Boolean = False
    ''' <summary>
    ''' Rebuilds the chart from the lists: one chart area, one series per column of each group that
    ''' is both present and checked, then one point per row. Each call starts from an empty chart,
    ''' so a changed menu choice always shows a full set of series.
    ''' </summary>
    Private Sub Render()
        ' Guards against running Render again while it is still running, for example when a menu
        ' click arrives mid-render. The second call is dropped, not queued.
        If RenderBusy Then Exit Sub
        RenderBusy = True
        With Chart1
            ' Series are disposed before the collection is cleared, since clearing alone only
            ' takes them off the chart.
            For Each s As DataVisualization.Charting.Series In .Series
                s.Dispose()
            Next
            .Series.Clear()
            .ChartAreas.Clear()

            'Instellingen ChartArea
            .ChartAreas.Add("ChartArea1")
            With .ChartAreas(0)
                .BackColor = Chart1.BackColor
                ' With automatic position off, the values are percentages of the chart: the full
                ' width less 1%, starting 5% from the top and 90% high, which leaves a band at the
                ' top for the legend that FinalizeLoading docks there.
                .Position.Auto = False
                .Position.X = 0
                .Position.Width = 99
                .Position.Y = 5
                .Position.Height = 90
                .AxisX.Interval = 5
                ' The label offset comes from the first row's index field, which is text and is
                ' converted to a number here. Without rows it is 0.
                .AxisX.IntervalOffset = If(sIndex.Count > 0, sIndex(0), 0)
                .AxisX.IsStartedFromZero = True
                .AxisX.IsMarginVisible = False
                .AxisX.LabelAutoFitStyle = DataVisualization.Charting.LabelAutoFitStyles.LabelsAngleStep90
                .AxisX.Title = OtherText(1)
                .AxisY.Title = OtherText(2)
                ' The user cursor and selection must be enabled for MouseMove to get a position
                ' from CursorX.
                .CursorX.IsUserEnabled = True
                .CursorX.IsUserSelectionEnabled = True
                .CursorX.LineColor = Color.Red
                .CursorX.LineWidth = 1
                .CursorX.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                .CursorX.AutoScroll = True
            End With

            'Instellingen Legend
            .Legends(0).BackColor = Chart1.BackColor
            'Instellingen Series    bGroup(0)=DIN, (1)=TEMP, (2)=AI1, (3)=AI2, (4)=HOUR1, (5)=TOT1, (6)=CNT1
            If (bGroup(0)) And (mnuGroupsG1.Checked) Then
                .Series.Add("Dig IN 1")
                .Series("Dig IN 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Dig IN 1").ChartArea = "ChartArea1"
                .Series.Add("Dig IN 2")
                .Series("Dig IN 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Dig IN 2").ChartArea = "ChartArea1"
                .Series.Add("Dig IN 3")
                .Series("Dig IN 3").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Dig IN 3").ChartArea = "ChartArea1"
                .Series.Add("Dig IN 4")
                .Series("Dig IN 4").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Dig IN 4").ChartArea = "ChartArea1"
                .Series.Add("Out 1")
                .Series("Out 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Out 1").ChartArea = "ChartArea1"
                .Series.Add("Out 2")
                .Series("Out 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Out 2").ChartArea = "ChartArea1"
                .Series.Add("V Bat")
                .Series("V Bat").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("V Bat").ChartArea = "ChartArea1"
                .Series.Add("Pow")
                .Series("Pow").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Pow").ChartArea = "ChartArea1"
            End If

            If (bGroup(1)) And (mnuGroupsG2.Checked) Then
                .Series.Add("Temp")
                .Series("Temp").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Temp").ChartArea = "ChartArea1"
                ' With hide-min/max checked, only the raw series is added for Temp, Analog 1 and
                ' Analog 2, and the fill loop below uses the same test.
                If Not mnuOptHideMinMax.Checked Then
                    .Series.Add("Temp Avg")
                    .Series("Temp Avg").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Temp Avg").ChartArea = "ChartArea1"
                    .Series.Add("Temp Min")
                    .Series("Temp Min").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Temp Min").ChartArea = "ChartArea1"
                    .Series.Add("Temp Max")
                    .Series("Temp Max").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Temp Max").ChartArea = "ChartArea1"
                End If
            End If

            If (bGroup(2)) And (mnuGroupsG3.Checked) Then
                .Series.Add("Analog 1")
                .Series("Analog 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Analog 1").ChartArea = "ChartArea1"
                If Not mnuOptHideMinMax.Checked Then
                    .Series.Add("Analog 1 Avg")
                    .Series("Analog 1 Avg").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 1 Avg").ChartArea = "ChartArea1"
                    .Series.Add("Analog 1 Min")
                    .Series("Analog 1 Min").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 1 Min").ChartArea = "ChartArea1"
                    .Series.Add("Analog 1 Max")
                    .Series("Analog 1 Max").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 1 Max").ChartArea = "ChartArea1"
                End If
            End If

            If (bGroup(3)) And (mnuGroupsG4.Checked) Then
                .Series.Add("Analog 2")
                .Series("Analog 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Analog 2").ChartArea = "ChartArea1"
                If Not mnuOptHideMinMax.Checked Then
                    .Series.Add("Analog 2 Avg")
                    .Series("Analog 2 Avg").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 2 Avg").ChartArea = "ChartArea1"
                    .Series.Add("Analog 2 Min")
                    .Series("Analog 2 Min").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 2 Min").ChartArea = "ChartArea1"
                    .Series.Add("Analog 2 Max")
                    .Series("Analog 2 Max").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Analog 2 Max").ChartArea = "ChartArea1"
                End If
            End If

            If (bGroup(5)) And (mnuGroupsG6.Checked) Then
                .Series.Add("Totalizer 1")
                .Series("Totalizer 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Totalizer 1").ChartArea = "ChartArea1"
                .Series.Add("Delta 1")
                .Series("Delta 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Delta 1").ChartArea = "ChartArea1"
            End If
            ' Counter 1 gets its own "Delta 1" only when TOT1 is absent and its item unchecked.
            ' When TOT1 exists but is unchecked, no Delta 1 is drawn at all. The fill loop repeats
            ' the same test.
            If (bGroup(6)) And (mnuGroupsG7.Checked) Then
                .Series.Add("Counter 1")
                .Series("Counter 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Counter 1").ChartArea = "ChartArea1"

                ' Not binds tighter than And, so this reads (Not bGroup(5)) And (Not
                ' mnuGroupsG6.Checked).
                If Not bGroup(5) And Not mnuGroupsG6.Checked Then
                    .Series.Add("Delta 1")
                    .Series("Delta 1").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Delta 1").ChartArea = "ChartArea1"
                End If
            End If

            If (bGroup(8)) And (mnuGroupsG9.Checked) Then
                .Series.Add("Totalizer 2")
                .Series("Totalizer 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Totalizer 2").ChartArea = "ChartArea1"
                .Series.Add("Delta 2")
                .Series("Delta 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Delta 2").ChartArea = "ChartArea1"
            End If
            ' Counter 2, 3 and 4 follow the Counter 1 rule with their own totalizer flag and menu
            ' item.
            If (bGroup(9)) And (mnuGroupsG10.Checked) Then
                .Series.Add("Counter 2")
                .Series("Counter 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Counter 2").ChartArea = "ChartArea1"
                If Not bGroup(8) And Not mnuGroupsG9.Checked Then
                    .Series.Add("Delta 2")
                    .Series("Delta 2").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Delta 2").ChartArea = "ChartArea1"
                End If
            End If

            If (bGroup(11)) And (mnuGroupsG12.Checked) Then
                .Series.Add("Totalizer 3")
                .Series("Totalizer 3").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Totalizer 3").ChartArea = "ChartArea1"
                .Series.Add("Delta 3")
                .Series("Delta 3").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Delta 3").ChartArea = "ChartArea1"
            End If
            If (bGroup(12)) And (mnuGroupsG13.Checked) Then
                .Series.Add("Counter 3")
                .Series("Counter 3").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Counter 3").ChartArea = "ChartArea1"
                If Not bGroup(11) And Not mnuGroupsG12.Checked Then
                    .Series.Add("Delta 3")
                    .Series("Delta 3").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Delta 3").ChartArea = "ChartArea1"
                End If
            End If
            If (bGroup(14)) And (mnuGroupsG15.Checked) Then
                .Series.Add("Totalizer 4")
                .Series("Totalizer 4").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Totalizer 4").ChartArea = "ChartArea1"
                .Series.Add("Delta 4")
                .Series("Delta 4").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Delta 4").ChartArea = "ChartArea1"
            End If
            If (bGroup(15)) And (mnuGroupsG16.Checked) Then
                .Series.Add("Counter 4")
                .Series("Counter 4").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Counter 4").ChartArea = "ChartArea1"
                If Not bGroup(14) And Not mnuGroupsG15.Checked Then
                    .Series.Add("Delta 4")
                    .Series("Delta 4").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                    .Series("Delta 4").ChartArea = "ChartArea1"
                End If
            End If
            If (bGroup(16)) And (mnuGroupsG17.Checked) Then
                .Series.Add("GSM")
                .Series("GSM").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("GSM").ChartArea = "ChartArea1"
            End If
            If (bGroup(17)) And (mnuGroupsG18.Checked) Then
                .Series.Add("GPS")
                .Series("GPS").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("GPS").ChartArea = "ChartArea1"
            End If
            If (bGroup(18)) And (mnuGroupsG19.Checked) Then
                .Series.Add("Radio")
                .Series("Radio").ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                .Series("Radio").ChartArea = "ChartArea1"
            End If

            ' Filling is wrapped on its own, so one bad value ends the fill for all remaining
            ' rows, but the series added so far stay on the chart.
            Try ' Data opslaan in series
                ' The row count comes from sIndex, which grows on every accepted line. Group lists
                ' grow in the same step, so Indx stays in range for them.
                For Indx As Integer = 0 To sIndex.Count - 1
                    If (bGroup(0)) And (mnuGroupsG1.Checked) Then
                        ' Each value is passed as text and converted to a number when the point is
                        ' added. Because no X is given, the points get the positions 1, 2, 3 and
                        ' so on that MouseMove relies on.
                        .Series("Dig IN 1").Points.Add(DIN1(Indx))
                        .Series("Dig IN 2").Points.Add(DIN2(Indx))
                        .Series("Dig IN 3").Points.Add(DIN3(Indx))
                        .Series("Dig IN 4").Points.Add(DIN4(Indx))
                        .Series("Out 1").Points.Add(DOUT1(Indx))
                        .Series("Out 2").Points.Add(DOUT2(Indx))
                        .Series("V Bat").Points.Add(VBAT(Indx))
                        .Series("Pow").Points.Add(POW(Indx))
                    End If
                    If (bGroup(1)) And (mnuGroupsG2.Checked) Then
                        .Series("Temp").Points.Add(TEMP(Indx))
                        If Not mnuOptHideMinMax.Checked Then
                            .Series("Temp Avg").Points.Add(TAVG(Indx))
                            .Series("Temp Min").Points.Add(TMIN(Indx))
                            .Series("Temp Max").Points.Add(TMAX(Indx))
                        End If
                    End If
                    If (bGroup(2)) And (mnuGroupsG3.Checked) Then
                        .Series("Analog 1").Points.Add(AI1(Indx))
                        If Not mnuOptHideMinMax.Checked Then
                            .Series("Analog 1 Avg").Points.Add(AAVG1(Indx))
                            .Series("Analog 1 Min").Points.Add(AMIN1(Indx))
                            .Series("Analog 1 Max").Points.Add(AMAX1(Indx))
                        End If
                    End If
                    If (bGroup(3)) And (mnuGroupsG4.Checked) Then
                        .Series("Analog 2").Points.Add(AI2(Indx))
                        If Not mnuOptHideMinMax.Checked Then
                            .Series("Analog 2 Avg").Points.Add(AAVG2(Indx))
                            .Series("Analog 2 Min").Points.Add(AMIN2(Indx))
                            .Series("Analog 2 Max").Points.Add(AMAX2(Indx))
                        End If
                    End If
                    If (bGroup(5)) And (mnuGroupsG6.Checked) Then
                        .Series("Totalizer 1").Points.Add(TOT1(Indx))
                        .Series("Delta 1").Points.Add(DELTA1(Indx))
                    End If
                    If (bGroup(6)) And (mnuGroupsG7.Checked) Then
                        .Series("Counter 1").Points.Add(CNT1(Indx))
                        If Not bGroup(5) And Not mnuGroupsG6.Checked Then
                            .Series("Delta 1").Points.Add(DELTA1(Indx))
                        End If
                    End If
                    ' Alleen in Core module.
                    If (bGroup(8)) And (mnuGroupsG9.Checked) Then
                        .Series("Totalizer 2").Points.Add(TOT2(Indx))
                        .Series("Delta 2").Points.Add(DELTA2(Indx))
                    End If
                    If (bGroup(9)) And (mnuGroupsG10.Checked) Then
                        .Series("Counter 2").Points.Add(CNT2(Indx))
                        If Not bGroup(8) And Not mnuGroupsG9.Checked Then
                            .Series("Delta 2").Points.Add(DELTA2(Indx))
                        End If
                    End If

                    If (bGroup(11)) And (mnuGroupsG12.Checked) Then
                        .Series("Totalizer 3").Points.Add(TOT3(Indx))
                        .Series("Delta 3").Points.Add(DELTA3(Indx))
                    End If
                    If (bGroup(12)) And (mnuGroupsG13.Checked) Then
                        ' When CNT3 holds fewer entries than there are rows, a 0 point is added so
                        ' the series keeps one point per row. Delta 3 gets no point for such rows.
                        If CNT3.count - 1 < Indx Then
                            .Series("Counter 3").Points.Add(New Double() {0})
                        Else
                            .Series("Counter 3").Points.Add(CNT3(Indx))
                            If Not bGroup(11) And Not mnuGroupsG12.Checked Then
                                .Series("Delta 3").Points.Add(DELTA3(Indx))
                            End If
                        End If
                    End If

                    If (bGroup(14)) And (mnuGroupsG15.Checked) Then
                        .Series("Totalizer 4").Points.Add(TOT4(Indx))
                        .Series("Delta 4").Points.Add(DELTA4(Indx))
                    End If
                    If (bGroup(15)) And (mnuGroupsG16.Checked) Then
                        ' The same fallback for CNT4 and Delta 4.
                        If CNT4.count - 1 < Indx Then
                            .Series("Counter 4").Points.Add(New Double() {0})
                        Else
                            .Series("Counter 4").Points.Add(CNT4(Indx))
                            If Not bGroup(14) And Not mnuGroupsG15.Checked Then
                                .Series("Delta 4").Points.Add(DELTA4(Indx))
                            End If
                        End If
                    End If
                    If (bGroup(16)) And (mnuGroupsG17.Checked) Then
                        .Series("GSM").Points.Add(GSM(Indx))
                    End If
                    If (bGroup(17)) And (mnuGroupsG18.Checked) Then
                        .Series("GPS").Points.Add(GPS(Indx))
                    End If
                    If (bGroup(18)) And (mnuGroupsG19.Checked) Then
                        .Series("Radio").Points.Add(RADIO(Indx))
                    End If
                Next
            Catch ex As Exception
                ' The user sees the message in a dialog, while the console also gets the file name
                ' and full exception text.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Graph Render Error")
                Console.WriteLine("GRAPH::RENDER::FILE::" & Me.CsvLogFile & "::MSG" & ex.ToString)
            End Try
        End With
        ' Cleared only at the end, so calls made during the whole rebuild are dropped by the guard
        ' above.
        RenderBusy = False
    End Sub

    ' Opties in Opties-menu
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
    ''' Settings are saved before rendering, and Render reads the menu check states directly. The
    ''' same pair of calls follows every group item.
    ''' </summary>
    Private Sub MnuGroupsG1_Click(sender As Object, e As EventArgs) Handles mnuGroupsG1.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG2_Click(sender As Object, e As EventArgs) Handles mnuGroupsG2.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG3_Click(sender As Object, e As EventArgs) Handles mnuGroupsG3.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG4_Click(sender As Object, e As EventArgs) Handles mnuGroupsG4.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, like those for G8, G11 and G14, matching the HOUR groups
    ''' that Parse_header gives no menu item.
    ''' </summary>
    Private Sub MnuGroupsG5_Click(sender As Object, e As EventArgs)
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG6_Click(sender As Object, e As EventArgs) Handles mnuGroupsG6.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG7_Click(sender As Object, e As EventArgs) Handles mnuGroupsG7.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG8_Click(sender As Object, e As EventArgs)
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG9_Click(sender As Object, e As EventArgs) Handles mnuGroupsG9.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG10_Click(sender As Object, e As EventArgs) Handles mnuGroupsG10.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG11_Click(sender As Object, e As EventArgs)
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG12_Click(sender As Object, e As EventArgs) Handles mnuGroupsG12.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG13_Click(sender As Object, e As EventArgs) Handles mnuGroupsG13.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG14_Click(sender As Object, e As EventArgs)
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG15_Click(sender As Object, e As EventArgs) Handles mnuGroupsG15.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG16_Click(sender As Object, e As EventArgs) Handles mnuGroupsG16.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG17_Click(sender As Object, e As EventArgs) Handles mnuGroupsG17.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG18_Click(sender As Object, e As EventArgs) Handles mnuGroupsG18.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    Private Sub MnuGroupsG19_Click(sender As Object, e As EventArgs) Handles mnuGroupsG19.Click
        Call SaveGroupInfo()
        Call Render()
    End Sub

    ' De min/max/avg grafieken tonen
    Private Sub MnuOptHideMinMax_Click(sender As Object, e As EventArgs) Handles mnuOptHideMinMax.Click
        If Not mnuOptHideMinMax.Checked Then
            My.Settings.OptMMA = False
        Else
            My.Settings.OptMMA = True
        End If
        Render()
    End Sub

    ''' <summary>
    ''' This flips the stored setting on each click, whatever state the menu item shows, and then
    ''' redraws.
    ''' </summary>
    Private Sub MnuOptLineMinMax_Click(sender As Object, e As EventArgs) Handles mnuOptLineMinMax.Click
        If My.Settings.OptLineMMA Then
            My.Settings.OptLineMMA = False
        Else
            My.Settings.OptLineMMA = True
        End If
        Render()
    End Sub

    ''' <summary>
    ''' Activates the child before this one. Its own Activated handler then sets its buttons, and
    ''' WhereAmI here refreshes this form's buttons.
    ''' </summary>
    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' Without any children there is nothing to index, so the method leaves before touching the
        ' array.
        If FrmMain.MdiChildren.Length = 0 Then Exit Sub
        ' At index 0 there is no previous child, so only the button refresh runs.
        If Not iChildFormNumber - 1 < 0 Then
            With FrmMain.MdiChildren(iChildFormNumber - 1)
                .Activate()
            End With
        End If
        WhereAmI()
    End Sub

    ''' <summary>
    ''' Activates the child after this one, checked against the current child count, since forms may
    ''' have closed since WhereAmI last ran.
    ''' </summary>
    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If FrmMain.MdiChildren.Length = 0 Then Exit Sub
        If iChildFormNumber + 1 < FrmMain.MdiChildren.Length Then
            With FrmMain.MdiChildren(iChildFormNumber + 1)
                .Activate()
            End With
        End If
        WhereAmI()
    End Sub


    ' ====================================================================================================================================
    Private Sub FinalizeLoading()
        With Chart1
            ' The legend is docked to the top, where the chart area leaves a 5% band free.
            .Legends(0).Docking = DataVisualization.Charting.Docking.Top
            .Legends(0).Alignment = StringAlignment.Center
            .Legends(0).IsEquallySpacedItems = True
        End With
        ' Made visible last, so the Activated handler, which skipped its work while the form was
        ' hidden, runs fully from now on.
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach DoWork and RunWorkerCompleted to this
    ''' worker.
    ''' </summary>
    Private WithEvents BgwLoader As New System.ComponentModel.BackgroundWorker

    ' simpel starten en afhandelen
    Public Sub StartLoading()
        BgwLoader.RunWorkerAsync()

        ' A separate thread polls the worker's IsBusy every 50 ms instead of blocking the UI
        ' thread. When the worker is done it hands Render to the UI thread.
        Dim t As New Threading.Thread(
        Sub()
            While BgwLoader.IsBusy
                Threading.Thread.Sleep(50)
            End While
            Try
                ' Invoke runs Render on the thread that owns the chart, because a chart must not
                ' be changed from the polling thread.
                Me.Invoke(
                    Sub()
                        Render()
                    End Sub)
            Catch ex As InvalidOperationException
                ' The form was closed while loading: there is nothing left to draw.
            End Try
        End Sub)
        ' As a background thread it does not keep the process alive if the application exits while
        ' it waits.
        t.IsBackground = True
        t.Start()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It reads the file line by line and sends each line to the header
    ''' or row parser by its second field.
    ''' </summary>
    Private Sub BgwLoader_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BgwLoader.DoWork
        ' With a missing file the worker just returns. RunWorkerCompleted still fires, so the form
        ' appears with an empty chart.
        If Not IO.File.Exists(Me.CsvLogFile) Then
            Console.WriteLine("File '" & Me.CsvLogFile & "' does not exist anymore")
            Exit Sub
        End If
        Using fs As New System.IO.StreamReader(CsvLogFile)
            Do While Not fs.EndOfStream
                Dim sLine As String = fs.ReadLine()
                ' StringSplitOptions.None keeps empty fields, so field positions match the header.
                ' "7;LOG;t;1;;0" gives six fields, with an empty one at position 4.
                Dim sFields() As String = sLine.Split(New Char() {";"c}, StringSplitOptions.None)
                ' Lines with fewer than two fields have no type field to test, so they are
                ' skipped.
                If sFields.Length < 2 Then
                    Continue Do
                End If
                ' A LOG line uses the map and flags from the most recent TYPE line. LOG lines
                ' before any header only add their index, type and time fields, since
                ' ColumnIndices is empty and every group flag is still False.
                If sFields(1) = "LOG" Then
                    Parse_Fields(sFields, sIndex.Count)
                ElseIf sFields(1) = "TYPE" Then
                    Parse_header(sFields) ' Kolomkoppen inlezen, de eerste regel
                Else
                    ' Any other type field is written to the console and the line is skipped.
                    Console.WriteLine("GRAPH::LOAD::HEADER_ERR: " & String.Join(";", sFields))
                End If
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Raised after DoWork returns, also when the file was missing, so the form is always shown.
    ''' </summary>
    Private Sub BgwLoader_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BgwLoader.RunWorkerCompleted
        FinalizeLoading()
    End Sub

    ''' <summary>
    ''' The rebuild runs once when the user finishes dragging the window edge. The Resize handler
    ''' only moves and sizes the chart during the drag.
    ''' </summary>
    Private Sub FrmGraph_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Call Render()
    End Sub

End Class

Public Class FrmMain
    Private Const CsvFilter As String = "CSV (*.csv)|*.csv|*.*|*.*"

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The saved language must be set before the first Load_lng, which also fills OtherText.
        CurrentLng = My.Settings.CurrentLng
        Call Load_lng(Me)
        MarkLanguage()
        ' A log file given on the command line, as the CSV file link does, opens at once.
        If My.Application.CommandLineArgs.Count > 0 Then OpenGraph(My.Application.CommandLineArgs(0))
    End Sub

    ''' <summary>
    ''' Opens a log file in a new graph window. The window stays hidden until it has loaded.
    ''' </summary>
    Friend Sub OpenGraph(ByVal sFile As String)
        Dim oGraph As New FrmGraph With {.CsvLogFile = sFile, .MdiParent = Me}
        oGraph.Show()
        oGraph.StartLoading()
        ' FrmGraph_FormClosed turns these off again when the last graph closes.
        mnuFileClose.Enabled = True
        mnuFileCloseAll.Enabled = True
        mnuWindow.Enabled = True
    End Sub

    ''' <summary>
    ''' Joins the logs, in name order, line by line into one new file and opens it as one graph.
    ''' A TYPE line of a later log starts a new header in FrmGraph.
    ''' </summary>
    Friend Sub CombineLogs(ByVal sFiles As String(), ByVal sTarget As String)
        Dim sLines As String() = sFiles.OrderBy(Function(f) IO.Path.GetFileName(f), StringComparer.OrdinalIgnoreCase).SelectMany(Function(f) IO.File.ReadAllLines(f)).ToArray
        IO.File.WriteAllLines(sTarget, sLines)
        OpenGraph(sTarget)
    End Sub

    Private Sub MnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
        Using oDialog As New OpenFileDialog With {.Filter = CsvFilter}
            If oDialog.ShowDialog(Me) = DialogResult.OK Then OpenGraph(oDialog.FileName)
        End Using
    End Sub

    Private Sub MnuFileCombine_Click(sender As Object, e As EventArgs) Handles mnuFileCombine.Click
        Using oOpen As New OpenFileDialog With {.Filter = CsvFilter, .Multiselect = True, .Title = OtherText(0)}
            If oOpen.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Using oSave As New SaveFileDialog With {.Filter = CsvFilter}
                If oSave.ShowDialog(Me) = DialogResult.OK Then CombineLogs(oOpen.FileNames, oSave.FileName)
            End Using
        End Using
    End Sub

    Private Sub MnuFileClose_Click(sender As Object, e As EventArgs) Handles mnuFileClose.Click
        ActiveMdiChild?.Close()
    End Sub

    Private Sub MnuFileCloseAll_Click(sender As Object, e As EventArgs) Handles mnuFileCloseAll.Click
        For Each oChild As Form In MdiChildren
            oChild.Close()
        Next
    End Sub

    Private Sub MnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        ' Closing the main form ends the program; the settings are saved on shutdown.
        Close()
    End Sub

    ''' <summary>
    ''' Each language item holds its code in Tag. The choice is saved and shown at once in the main
    ''' window and the active graph.
    ''' </summary>
    Private Sub MnuFileSettingsLang_Click(sender As Object, e As EventArgs) Handles mnuFileSettingsLangEn.Click, mnuFileSettingsLangNl.Click, mnuFileSettingsLangDe.Click, mnuFileSettingsLangFr.Click, mnuFileSettingsLangIt.Click
        CurrentLng = sender.Tag
        My.Settings.CurrentLng = CurrentLng
        My.Settings.Save()
        Call Load_lng(Me)
        If ActiveMdiChild IsNot Nothing Then Call Load_lng(ActiveMdiChild)
        MarkLanguage()
    End Sub

    Private Sub MarkLanguage()
        For Each oItem As ToolStripMenuItem In mnuFileSettingsLang.DropDownItems
            oItem.Checked = (oItem.Tag = CurrentLng.ToLower)
        Next
    End Sub

    ''' <summary>
    ''' Registers .csv files for the current user to open with this program, which then gets the
    ''' file as its first argument.
    ''' </summary>
    Private Sub MnuFileSettingsLinkCsv_Click(sender As Object, e As EventArgs) Handles mnuFileSettingsLinkCsv.Click
        With My.Computer.Registry.CurrentUser
            Using oKey = .CreateSubKey("Software\Classes\.csv")
                oKey.SetValue("", "ValnoVia.csv")
            End Using
            Using oKey = .CreateSubKey("Software\Classes\ValnoVia.csv\shell\open\command")
                oKey.SetValue("", """" & Application.ExecutablePath & """ ""%1""")
            End Using
        End With
        MsgBox(".csv -> " & Application.ExecutablePath, MsgBoxStyle.Information, mnuFileSettingsLinkCsv.Text.Replace("&", ""))
    End Sub

    Private Sub MnuWindowAI_Click(sender As Object, e As EventArgs) Handles mnuWindowAI.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub MnuWindowCascade_Click(sender As Object, e As EventArgs) Handles mnuWindowCascade.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MnuWindowTileH_Click(sender As Object, e As EventArgs) Handles mnuWindowTileH.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MnuWindowTileV_Click(sender As Object, e As EventArgs) Handles mnuWindowTileV.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub MnuWindowMin_Click(sender As Object, e As EventArgs) Handles mnuWindowMin.Click
        For Each oChild As Form In MdiChildren
            oChild.WindowState = FormWindowState.Minimized
        Next
    End Sub

    Private Sub MnuHelpAbout_Click(sender As Object, e As EventArgs) Handles mnuHelpAbout.Click
        With My.Application.Info
            MsgBox(.ProductName & " " & VersionX(True) & vbCrLf & .Copyright, MsgBoxStyle.Information, mnuHelpAbout.Text)
        End With
    End Sub

    Private Sub MnuHelpBug_Click(sender As Object, e As EventArgs) Handles mnuHelpBug.Click
        Call Load_lng(FrmBugRapport)
        FrmBugRapport.Show()
    End Sub

    ''' <summary>
    ''' Shows History.txt, which ships beside the program.
    ''' </summary>
    Private Sub MnuHelpHistory_Click(sender As Object, e As EventArgs) Handles mnuHelpHistory.Click
        Dim sFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(FrmMain).Assembly.Location), "History.txt")
        Try
            MsgBox(IO.File.ReadAllText(sFile), MsgBoxStyle.Information, mnuHelpHistory.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, mnuHelpHistory.Text)
        End Try
    End Sub

    ''' <summary>
    ''' The update address answers with the newest version, which is compared with this one.
    ''' </summary>
    Private Sub MnuHelpUpdate_Click(sender As Object, e As EventArgs) Handles mnuHelpUpdate.Click
        Try
            Dim sNewest As String
            Using oClient As New Net.WebClient
                sNewest = oClient.DownloadString(My.Settings.UpdateUrl).Trim
            End Using
            If New Version(sNewest) > New Version(VersionX(True)) Then
                MsgBox("Version " & sNewest & " is available; this is version " & VersionX(True) & ".", MsgBoxStyle.Information, mnuHelpUpdate.Text)
            Else
                MsgBox("Version " & VersionX(True) & " is up to date.", MsgBoxStyle.Information, mnuHelpUpdate.Text)
            End If
        Catch ex As Exception
            MsgBox("Could not check for an update: " & ex.Message, MsgBoxStyle.Exclamation, mnuHelpUpdate.Text)
        End Try
    End Sub

    Private Sub MnuHelpLogFile_Click(sender As Object, e As EventArgs) Handles mnuHelpLogFile.Click
        Try
            ' Mono does not hand a file that is no program to the desktop's opener, so xdg-open is
            ' asked for it there.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("xdg-open", """" & My.Application.LogFile & """")
            Else
                Process.Start(My.Application.LogFile)
            End If
        Catch ex As Exception
            MsgBox(My.Application.LogFile & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, mnuHelpLogFile.Text)
        End Try
    End Sub

End Class

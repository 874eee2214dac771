<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCombine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLangEn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLangNl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLangDe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLangFr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLangIt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSettingsLinkCsv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowAI = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowMin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowTileH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowTileV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpBug = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpLogFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tslblX = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblHour1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblHour2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblHour3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tslblHour4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuWindow, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.mnuWindow
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileCombine, Me.mnuFileClose, Me.mnuFileCloseAll, Me.ToolStripSeparator1, Me.mnuFileSettings, Me.ToolStripSeparator2, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "Fil&e"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileCombine
        '
        Me.mnuFileCombine.Name = "mnuFileCombine"
        Me.mnuFileCombine.Text = "Co&mbine"
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Enabled = False
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Text = "Clo&se"
        '
        'mnuFileCloseAll
        '
        Me.mnuFileCloseAll.Enabled = False
        Me.mnuFileCloseAll.Name = "mnuFileCloseAll"
        Me.mnuFileCloseAll.Text = "Close &all"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuFileSettings
        '
        Me.mnuFileSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSettingsLang, Me.mnuFileSettingsLinkCsv})
        Me.mnuFileSettings.Name = "mnuFileSettings"
        Me.mnuFileSettings.Text = "S&ettings"
        '
        'mnuFileSettingsLang
        '
        Me.mnuFileSettingsLang.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSettingsLangEn, Me.mnuFileSettingsLangNl, Me.mnuFileSettingsLangDe, Me.mnuFileSettingsLangFr, Me.mnuFileSettingsLangIt})
        Me.mnuFileSettingsLang.Name = "mnuFileSettingsLang"
        Me.mnuFileSettingsLang.Text = "&Languages"
        '
        'mnuFileSettingsLangEn
        '
        Me.mnuFileSettingsLangEn.Name = "mnuFileSettingsLangEn"
        Me.mnuFileSettingsLangEn.Tag = "en"
        Me.mnuFileSettingsLangEn.Text = "English"
        '
        'mnuFileSettingsLangNl
        '
        Me.mnuFileSettingsLangNl.Name = "mnuFileSettingsLangNl"
        Me.mnuFileSettingsLangNl.Tag = "nl"
        Me.mnuFileSettingsLangNl.Text = "Nederlands"
        '
        'mnuFileSettingsLangDe
        '
        Me.mnuFileSettingsLangDe.Name = "mnuFileSettingsLangDe"
        Me.mnuFileSettingsLangDe.Tag = "de"
        Me.mnuFileSettingsLangDe.Text = "Deutsch"
        '
        'mnuFileSettingsLangFr
        '
        Me.mnuFileSettingsLangFr.Name = "mnuFileSettingsLangFr"
        Me.mnuFileSettingsLangFr.Tag = "fr"
        Me.mnuFileSettingsLangFr.Text = "Français"
        '
        'mnuFileSettingsLangIt
        '
        Me.mnuFileSettingsLangIt.Name = "mnuFileSettingsLangIt"
        Me.mnuFileSettingsLangIt.Tag = "it"
        Me.mnuFileSettingsLangIt.Text = "italiano"
        '
        'mnuFileSettingsLinkCsv
        '
        Me.mnuFileSettingsLinkCsv.Name = "mnuFileSettingsLinkCsv"
        Me.mnuFileSettingsLinkCsv.Text = "Link &CSV file"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Text = "&Exit"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindowAI, Me.mnuWindowCascade, Me.mnuWindowMin, Me.mnuWindowTileH, Me.mnuWindowTileV})
        Me.mnuWindow.Enabled = False
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Text = "&Window"
        '
        'mnuWindowAI
        '
        Me.mnuWindowAI.Name = "mnuWindowAI"
        Me.mnuWindowAI.Text = "&Arange icons"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Name = "mnuWindowCascade"
        Me.mnuWindowCascade.Text = "&Cascade"
        '
        'mnuWindowMin
        '
        Me.mnuWindowMin.Name = "mnuWindowMin"
        Me.mnuWindowMin.Text = "M&inimize"
        '
        'mnuWindowTileH
        '
        Me.mnuWindowTileH.Name = "mnuWindowTileH"
        Me.mnuWindowTileH.Text = "Tile &Horizontal"
        '
        'mnuWindowTileV
        '
        Me.mnuWindowTileV.Name = "mnuWindowTileV"
        Me.mnuWindowTileV.Text = "Tile &Vertical"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout, Me.mnuHelpBug, Me.mnuHelpHistory, Me.mnuHelpUpdate, Me.mnuHelpLogFile})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Text = "About us..."
        '
        'mnuHelpBug
        '
        Me.mnuHelpBug.Name = "mnuHelpBug"
        Me.mnuHelpBug.Text = "Send bug rapport"
        '
        'mnuHelpHistory
        '
        Me.mnuHelpHistory.Name = "mnuHelpHistory"
        Me.mnuHelpHistory.Text = "History"
        '
        'mnuHelpUpdate
        '
        Me.mnuHelpUpdate.Name = "mnuHelpUpdate"
        Me.mnuHelpUpdate.Text = "Check for update"
        '
        'mnuHelpLogFile
        '
        Me.mnuHelpLogFile.Name = "mnuHelpLogFile"
        Me.mnuHelpLogFile.Text = "Go 2 log file"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslblX, Me.tslblHour1, Me.tslblHour2, Me.tslblHour3, Me.tslblHour4})
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 746)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1024, 22)
        Me.StatusStrip1.TabIndex = 1
        '
        'tslblX
        '
        Me.tslblX.Name = "tslblX"
        Me.tslblX.Visible = False
        '
        'tslblHour1
        '
        Me.tslblHour1.Name = "tslblHour1"
        Me.tslblHour1.Visible = False
        '
        'tslblHour2
        '
        Me.tslblHour2.Name = "tslblHour2"
        Me.tslblHour2.Visible = False
        '
        'tslblHour3
        '
        Me.tslblHour3.Name = "tslblHour3"
        Me.tslblHour3.Visible = False
        '
        'tslblHour4
        '
        Me.tslblHour4.Name = "tslblHour4"
        Me.tslblHour4.Visible = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.Text = "ValnoVia"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuFileOpen As ToolStripMenuItem
    Friend WithEvents mnuFileCombine As ToolStripMenuItem
    Friend WithEvents mnuFileClose As ToolStripMenuItem
    Friend WithEvents mnuFileCloseAll As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuFileSettings As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLang As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLangEn As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLangNl As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLangDe As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLangFr As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLangIt As ToolStripMenuItem
    Friend WithEvents mnuFileSettingsLinkCsv As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuFileExit As ToolStripMenuItem
    Friend WithEvents mnuWindow As ToolStripMenuItem
    Friend WithEvents mnuWindowAI As ToolStripMenuItem
    Friend WithEvents mnuWindowCascade As ToolStripMenuItem
    Friend WithEvents mnuWindowMin As ToolStripMenuItem
    Friend WithEvents mnuWindowTileH As ToolStripMenuItem
    Friend WithEvents mnuWindowTileV As ToolStripMenuItem
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As ToolStripMenuItem
    Friend WithEvents mnuHelpBug As ToolStripMenuItem
    Friend WithEvents mnuHelpHistory As ToolStripMenuItem
    Friend WithEvents mnuHelpUpdate As ToolStripMenuItem
    Friend WithEvents mnuHelpLogFile As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tslblX As ToolStripStatusLabel
    Friend WithEvents tslblHour1 As ToolStripStatusLabel
    Friend WithEvents tslblHour2 As ToolStripStatusLabel
    Friend WithEvents tslblHour3 As ToolStripStatusLabel
    Friend WithEvents tslblHour4 As ToolStripStatusLabel
End Class

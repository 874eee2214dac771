<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmGraph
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
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupsG19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptHideMinMax = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptLineMinMax = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPresets = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstellingenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Chart1
        '
        Me.Chart1.BackColor = System.Drawing.Color.Silver
        Me.Chart1.BorderlineColor = System.Drawing.Color.Black
        Me.Chart1.IsSoftShadows = False
        Legend3.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend3)
        Me.Chart1.Location = New System.Drawing.Point(80, 166)
        Me.Chart1.Margin = New System.Windows.Forms.Padding(0)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(499, 500)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroups, Me.mnuPresets, Me.InstellingenToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(725, 28)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'mnuGroups
        '
        Me.mnuGroups.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGroupsG1, Me.mnuGroupsG2, Me.mnuGroupsG3, Me.mnuGroupsG4, Me.mnuGroupsG6, Me.mnuGroupsG7, Me.mnuGroupsG9, Me.mnuGroupsG10, Me.mnuGroupsG12, Me.mnuGroupsG13, Me.mnuGroupsG15, Me.mnuGroupsG16, Me.mnuGroupsG17, Me.mnuGroupsG18, Me.mnuGroupsG19, Me.ToolStripMenuItem1, Me.mnuOptHideMinMax, Me.mnuOptLineMinMax})
        Me.mnuGroups.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuGroups.MergeIndex = 1
        Me.mnuGroups.Name = "mnuGroups"
        Me.mnuGroups.Size = New System.Drawing.Size(66, 24)
        Me.mnuGroups.Text = "&Opties"
        '
        'mnuGroupsG1
        '
        Me.mnuGroupsG1.CheckOnClick = True
        Me.mnuGroupsG1.Name = "mnuGroupsG1"
        Me.mnuGroupsG1.ShortcutKeyDisplayString = ""
        Me.mnuGroupsG1.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.mnuGroupsG1.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG1.Text = "Digital IO"
        '
        'mnuGroupsG2
        '
        Me.mnuGroupsG2.CheckOnClick = True
        Me.mnuGroupsG2.Name = "mnuGroupsG2"
        Me.mnuGroupsG2.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.mnuGroupsG2.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG2.Text = "Temperatuur"
        '
        'mnuGroupsG3
        '
        Me.mnuGroupsG3.CheckOnClick = True
        Me.mnuGroupsG3.Name = "mnuGroupsG3"
        Me.mnuGroupsG3.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.mnuGroupsG3.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG3.Text = "Analoog 1"
        '
        'mnuGroupsG4
        '
        Me.mnuGroupsG4.CheckOnClick = True
        Me.mnuGroupsG4.Name = "mnuGroupsG4"
        Me.mnuGroupsG4.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.mnuGroupsG4.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG4.Text = "Analoog 2"
        '
        'mnuGroupsG6
        '
        Me.mnuGroupsG6.CheckOnClick = True
        Me.mnuGroupsG6.Name = "mnuGroupsG6"
        Me.mnuGroupsG6.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.mnuGroupsG6.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG6.Text = "Totalisator 1"
        '
        'mnuGroupsG7
        '
        Me.mnuGroupsG7.CheckOnClick = True
        Me.mnuGroupsG7.Name = "mnuGroupsG7"
        Me.mnuGroupsG7.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D7), System.Windows.Forms.Keys)
        Me.mnuGroupsG7.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG7.Text = "Teller 1"
        '
        'mnuGroupsG9
        '
        Me.mnuGroupsG9.CheckOnClick = True
        Me.mnuGroupsG9.Name = "mnuGroupsG9"
        Me.mnuGroupsG9.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.D9), System.Windows.Forms.Keys)
        Me.mnuGroupsG9.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG9.Text = "Totalisator 2"
        '
        'mnuGroupsG10
        '
        Me.mnuGroupsG10.CheckOnClick = True
        Me.mnuGroupsG10.Name = "mnuGroupsG10"
        Me.mnuGroupsG10.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D0), System.Windows.Forms.Keys)
        Me.mnuGroupsG10.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG10.Text = "Teller 2"
        '
        'mnuGroupsG12
        '
        Me.mnuGroupsG12.CheckOnClick = True
        Me.mnuGroupsG12.Name = "mnuGroupsG12"
        Me.mnuGroupsG12.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.mnuGroupsG12.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG12.Text = "Totalisator 3"
        '
        'mnuGroupsG13
        '
        Me.mnuGroupsG13.CheckOnClick = True
        Me.mnuGroupsG13.Name = "mnuGroupsG13"
        Me.mnuGroupsG13.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.mnuGroupsG13.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG13.Text = "Teller 3"
        '
        'mnuGroupsG15
        '
        Me.mnuGroupsG15.CheckOnClick = True
        Me.mnuGroupsG15.Name = "mnuGroupsG15"
        Me.mnuGroupsG15.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.mnuGroupsG15.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG15.Text = "Totalisator 4"
        '
        'mnuGroupsG16
        '
        Me.mnuGroupsG16.CheckOnClick = True
        Me.mnuGroupsG16.Name = "mnuGroupsG16"
        Me.mnuGroupsG16.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.mnuGroupsG16.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG16.Text = "Teller 4"
        '
        'mnuGroupsG17
        '
        Me.mnuGroupsG17.CheckOnClick = True
        Me.mnuGroupsG17.Name = "mnuGroupsG17"
        Me.mnuGroupsG17.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D7), System.Windows.Forms.Keys)
        Me.mnuGroupsG17.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG17.Text = "GSM Signaal"
        '
        'mnuGroupsG18
        '
        Me.mnuGroupsG18.CheckOnClick = True
        Me.mnuGroupsG18.Name = "mnuGroupsG18"
        Me.mnuGroupsG18.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D8), System.Windows.Forms.Keys)
        Me.mnuGroupsG18.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG18.Text = "GPS signaal"
        '
        'mnuGroupsG19
        '
        Me.mnuGroupsG19.CheckOnClick = True
        Me.mnuGroupsG19.Name = "mnuGroupsG19"
        Me.mnuGroupsG19.ShortcutKeys = CType(((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.D9), System.Windows.Forms.Keys)
        Me.mnuGroupsG19.Size = New System.Drawing.Size(296, 26)
        Me.mnuGroupsG19.Text = "Radio"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(293, 6)
        '
        'mnuOptHideMinMax
        '
        Me.mnuOptHideMinMax.CheckOnClick = True
        Me.mnuOptHideMinMax.Name = "mnuOptHideMinMax"
        Me.mnuOptHideMinMax.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuOptHideMinMax.Size = New System.Drawing.Size(296, 26)
        Me.mnuOptHideMinMax.Text = "Verberg &min/max/avg"
        '
        'mnuOptLineMinMax
        '
        Me.mnuOptLineMinMax.Enabled = False
        Me.mnuOptLineMinMax.Name = "mnuOptLineMinMax"
        Me.mnuOptLineMinMax.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuOptLineMinMax.Size = New System.Drawing.Size(296, 26)
        Me.mnuOptLineMinMax.Text = "Line min/max/avg"
        '
        'mnuPresets
        '
        Me.mnuPresets.Name = "mnuPresets"
        Me.mnuPresets.Size = New System.Drawing.Size(69, 24)
        Me.mnuPresets.Text = "&Presets"
        '
        'InstellingenToolStripMenuItem
        '
        Me.InstellingenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1})
        Me.InstellingenToolStripMenuItem.Name = "InstellingenToolStripMenuItem"
        Me.InstellingenToolStripMenuItem.Size = New System.Drawing.Size(99, 24)
        Me.InstellingenToolStripMenuItem.Text = "&Instellingen"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"Wit", "Grijs", "Zwart"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 28)
        '
        'btnPrev
        '
        Me.btnPrev.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnPrev.Location = New System.Drawing.Point(0, 0)
        Me.btnPrev.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(35, 826)
        Me.btnPrev.TabIndex = 2
        Me.btnPrev.Text = "V o r i g e"
        Me.btnPrev.UseVisualStyleBackColor = True
        Me.btnPrev.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnNext.Location = New System.Drawing.Point(690, 0)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(35, 826)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "V o l g e n d e"
        Me.btnNext.UseVisualStyleBackColor = True
        Me.btnNext.Visible = False
        '
        'FrmGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(725, 826)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FrmGraph"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Graph"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuGroups As ToolStripMenuItem
    Friend WithEvents mnuGroupsG1 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG2 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG3 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG4 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG6 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuOptHideMinMax As ToolStripMenuItem
    Friend WithEvents mnuGroupsG7 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG9 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG10 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG12 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG13 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG15 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG16 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG17 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG18 As ToolStripMenuItem
    Friend WithEvents mnuGroupsG19 As ToolStripMenuItem
    Friend WithEvents btnPrev As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents mnuOptLineMinMax As ToolStripMenuItem
    Friend WithEvents mnuPresets As ToolStripMenuItem
    Friend WithEvents InstellingenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As ToolStripComboBox
End Class

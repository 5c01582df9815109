<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.cMnuImportEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuViewEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDeleteEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuReCalcEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuAmendRaceDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuViewRace = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDeleteRace = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnFolder = New System.Windows.Forms.Button()
        Me.txtEventsFolder = New System.Windows.Forms.TextBox()
        Me.BtnEvent = New System.Windows.Forms.Button()
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtEvent = New System.Windows.Forms.TextBox()
        Me.panelGender = New System.Windows.Forms.Panel()
        Me.OptLadies = New System.Windows.Forms.RadioButton()
        Me.OptMen = New System.Windows.Forms.RadioButton()
        Me.TxtCodex = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtMinPenalty = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtRunType = New System.Windows.Forms.TextBox()
        Me.BtnPreview = New System.Windows.Forms.Button()
        Me.BtnSkiPro = New System.Windows.Forms.Button()
        Me.txtSkiProFolder = New System.Windows.Forms.TextBox()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.OptU14 = New System.Windows.Forms.RadioButton()
        Me.OptU16 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtPointsMax = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtCategoryAdder = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.panelGender.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cMnuImportEvent
        '
        Me.cMnuImportEvent.Name = "cMnuImportEvent"
        Me.cMnuImportEvent.Size = New System.Drawing.Size(204, 22)
        Me.cMnuImportEvent.Text = "Import Event"
        '
        'cMnuViewEvent
        '
        Me.cMnuViewEvent.Name = "cMnuViewEvent"
        Me.cMnuViewEvent.Size = New System.Drawing.Size(204, 22)
        Me.cMnuViewEvent.Text = "View Event Details"
        '
        'cMnuDeleteEvent
        '
        Me.cMnuDeleteEvent.Name = "cMnuDeleteEvent"
        Me.cMnuDeleteEvent.Size = New System.Drawing.Size(204, 22)
        Me.cMnuDeleteEvent.Text = "Delete Event"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(201, 6)
        '
        'cMnuReCalcEvent
        '
        Me.cMnuReCalcEvent.Name = "cMnuReCalcEvent"
        Me.cMnuReCalcEvent.Size = New System.Drawing.Size(204, 22)
        Me.cMnuReCalcEvent.Text = "ReCalculate Event"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(201, 6)
        '
        'cMnuAmendRaceDesc
        '
        Me.cMnuAmendRaceDesc.Name = "cMnuAmendRaceDesc"
        Me.cMnuAmendRaceDesc.Size = New System.Drawing.Size(204, 22)
        Me.cMnuAmendRaceDesc.Text = "Amend Race Description"
        '
        'cMnuViewRace
        '
        Me.cMnuViewRace.Name = "cMnuViewRace"
        Me.cMnuViewRace.Size = New System.Drawing.Size(204, 22)
        Me.cMnuViewRace.Text = "View Race Details"
        '
        'cMnuDeleteRace
        '
        Me.cMnuDeleteRace.Name = "cMnuDeleteRace"
        Me.cMnuDeleteRace.Size = New System.Drawing.Size(204, 22)
        Me.cMnuDeleteRace.Text = "Delete Race"
        '
        'BtnFolder
        '
        Me.BtnFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFolder.Location = New System.Drawing.Point(846, 88)
        Me.BtnFolder.Margin = New System.Windows.Forms.Padding(6)
        Me.BtnFolder.Name = "BtnFolder"
        Me.BtnFolder.Size = New System.Drawing.Size(128, 38)
        Me.BtnFolder.TabIndex = 9
        Me.BtnFolder.Text = "Select"
        Me.BtnFolder.UseVisualStyleBackColor = True
        '
        'txtEventsFolder
        '
        Me.txtEventsFolder.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtEventsFolder.Location = New System.Drawing.Point(162, 88)
        Me.txtEventsFolder.Margin = New System.Windows.Forms.Padding(6)
        Me.txtEventsFolder.Name = "txtEventsFolder"
        Me.txtEventsFolder.ReadOnly = True
        Me.txtEventsFolder.Size = New System.Drawing.Size(672, 31)
        Me.txtEventsFolder.TabIndex = 107
        '
        'BtnEvent
        '
        Me.BtnEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEvent.Location = New System.Drawing.Point(846, 146)
        Me.BtnEvent.Margin = New System.Windows.Forms.Padding(6)
        Me.BtnEvent.Name = "BtnEvent"
        Me.BtnEvent.Size = New System.Drawing.Size(128, 38)
        Me.BtnEvent.TabIndex = 1
        Me.BtnEvent.Text = "Select"
        Me.BtnEvent.UseVisualStyleBackColor = True
        '
        'txtEvent
        '
        Me.txtEvent.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtEvent.Location = New System.Drawing.Point(162, 146)
        Me.txtEvent.Margin = New System.Windows.Forms.Padding(6)
        Me.txtEvent.Name = "txtEvent"
        Me.txtEvent.ReadOnly = True
        Me.txtEvent.Size = New System.Drawing.Size(672, 31)
        Me.txtEvent.TabIndex = 110
        '
        'panelGender
        '
        Me.panelGender.Controls.Add(Me.OptLadies)
        Me.panelGender.Controls.Add(Me.OptMen)
        Me.panelGender.Location = New System.Drawing.Point(464, 98)
        Me.panelGender.Margin = New System.Windows.Forms.Padding(6)
        Me.panelGender.Name = "panelGender"
        Me.panelGender.Size = New System.Drawing.Size(146, 106)
        Me.panelGender.TabIndex = 113
        '
        'OptLadies
        '
        Me.OptLadies.AutoSize = True
        Me.OptLadies.Location = New System.Drawing.Point(18, 6)
        Me.OptLadies.Margin = New System.Windows.Forms.Padding(6)
        Me.OptLadies.Name = "OptLadies"
        Me.OptLadies.Size = New System.Drawing.Size(107, 29)
        Me.OptLadies.TabIndex = 2
        Me.OptLadies.TabStop = True
        Me.OptLadies.Text = "Ladies"
        Me.OptLadies.UseVisualStyleBackColor = True
        '
        'OptMen
        '
        Me.OptMen.AutoSize = True
        Me.OptMen.Location = New System.Drawing.Point(18, 50)
        Me.OptMen.Margin = New System.Windows.Forms.Padding(6)
        Me.OptMen.Name = "OptMen"
        Me.OptMen.Size = New System.Drawing.Size(85, 29)
        Me.OptMen.TabIndex = 3
        Me.OptMen.TabStop = True
        Me.OptMen.Text = "Men"
        Me.OptMen.UseVisualStyleBackColor = True
        '
        'TxtCodex
        '
        Me.TxtCodex.Location = New System.Drawing.Point(810, 38)
        Me.TxtCodex.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtCodex.Name = "TxtCodex"
        Me.TxtCodex.Size = New System.Drawing.Size(160, 31)
        Me.TxtCodex.TabIndex = 124
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(724, 44)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 25)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "Codex"
        '
        'TxtMinPenalty
        '
        Me.TxtMinPenalty.Location = New System.Drawing.Point(214, 98)
        Me.TxtMinPenalty.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtMinPenalty.Name = "TxtMinPenalty"
        Me.TxtMinPenalty.Size = New System.Drawing.Size(82, 31)
        Me.TxtMinPenalty.TabIndex = 6
        Me.TxtMinPenalty.Text = "0"
        Me.TxtMinPenalty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 104)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 25)
        Me.Label1.TabIndex = 122
        Me.Label1.Text = "Min Penalty"
        '
        'TxtRunType
        '
        Me.TxtRunType.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.TxtRunType.Location = New System.Drawing.Point(162, 38)
        Me.TxtRunType.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtRunType.Name = "TxtRunType"
        Me.TxtRunType.ReadOnly = True
        Me.TxtRunType.Size = New System.Drawing.Size(444, 31)
        Me.TxtRunType.TabIndex = 120
        '
        'BtnPreview
        '
        Me.BtnPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPreview.Location = New System.Drawing.Point(812, 215)
        Me.BtnPreview.Margin = New System.Windows.Forms.Padding(6)
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.Size = New System.Drawing.Size(128, 38)
        Me.BtnPreview.TabIndex = 7
        Me.BtnPreview.Text = "Preview"
        Me.BtnPreview.UseVisualStyleBackColor = True
        '
        'BtnSkiPro
        '
        Me.BtnSkiPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSkiPro.Location = New System.Drawing.Point(846, 29)
        Me.BtnSkiPro.Margin = New System.Windows.Forms.Padding(6)
        Me.BtnSkiPro.Name = "BtnSkiPro"
        Me.BtnSkiPro.Size = New System.Drawing.Size(128, 38)
        Me.BtnSkiPro.TabIndex = 8
        Me.BtnSkiPro.Text = "Select"
        Me.BtnSkiPro.UseVisualStyleBackColor = True
        '
        'txtSkiProFolder
        '
        Me.txtSkiProFolder.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtSkiProFolder.Location = New System.Drawing.Point(162, 31)
        Me.txtSkiProFolder.Margin = New System.Windows.Forms.Padding(6)
        Me.txtSkiProFolder.Name = "txtSkiProFolder"
        Me.txtSkiProFolder.ReadOnly = True
        Me.txtSkiProFolder.Size = New System.Drawing.Size(672, 31)
        Me.txtSkiProFolder.TabIndex = 107
        '
        'prgBar
        '
        Me.prgBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.prgBar.Location = New System.Drawing.Point(28, 617)
        Me.prgBar.Margin = New System.Windows.Forms.Padding(6)
        Me.prgBar.Name = "prgBar"
        Me.prgBar.Size = New System.Drawing.Size(996, 19)
        Me.prgBar.Step = 1
        Me.prgBar.TabIndex = 127
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 31)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(142, 25)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "SkiPro Folder"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 88)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 25)
        Me.Label4.TabIndex = 129
        Me.Label4.Text = "Events Folder"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 150)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 25)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Event"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OptU14)
        Me.GroupBox2.Controls.Add(Me.OptU16)
        Me.GroupBox2.Controls.Add(Me.txtEvent)
        Me.GroupBox2.Controls.Add(Me.BtnEvent)
        Me.GroupBox2.Controls.Add(Me.BtnFolder)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.BtnSkiPro)
        Me.GroupBox2.Controls.Add(Me.txtEventsFolder)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtSkiProFolder)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(26, 23)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(1002, 285)
        Me.GroupBox2.TabIndex = 112
        Me.GroupBox2.TabStop = False
        '
        'OptU14
        '
        Me.OptU14.AutoSize = True
        Me.OptU14.Location = New System.Drawing.Point(484, 226)
        Me.OptU14.Margin = New System.Windows.Forms.Padding(6)
        Me.OptU14.Name = "OptU14"
        Me.OptU14.Size = New System.Drawing.Size(210, 29)
        Me.OptU14.TabIndex = 132
        Me.OptU14.TabStop = True
        Me.OptU14.Text = "U14 only race file"
        Me.OptU14.UseVisualStyleBackColor = True
        '
        'OptU16
        '
        Me.OptU16.AutoSize = True
        Me.OptU16.Location = New System.Drawing.Point(164, 226)
        Me.OptU16.Margin = New System.Windows.Forms.Padding(6)
        Me.OptU16.Name = "OptU16"
        Me.OptU16.Size = New System.Drawing.Size(272, 29)
        Me.OptU16.TabIndex = 131
        Me.OptU16.TabStop = True
        Me.OptU16.Text = "U14/U16 mixed race file"
        Me.OptU16.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.panelGender)
        Me.GroupBox1.Controls.Add(Me.TxtPointsMax)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.BtnPreview)
        Me.GroupBox1.Controls.Add(Me.TxtCategoryAdder)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TxtMinPenalty)
        Me.GroupBox1.Controls.Add(Me.TxtCodex)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TxtRunType)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 320)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(1002, 269)
        Me.GroupBox1.TabIndex = 128
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calculation Parameters"
        '
        'TxtPointsMax
        '
        Me.TxtPointsMax.Location = New System.Drawing.Point(214, 154)
        Me.TxtPointsMax.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtPointsMax.Name = "TxtPointsMax"
        Me.TxtPointsMax.Size = New System.Drawing.Size(82, 31)
        Me.TxtPointsMax.TabIndex = 136
        Me.TxtPointsMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 158)
        Me.Label9.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 25)
        Me.Label9.TabIndex = 137
        Me.Label9.Text = "Points Max"
        '
        'TxtCategoryAdder
        '
        Me.TxtCategoryAdder.Location = New System.Drawing.Point(214, 204)
        Me.TxtCategoryAdder.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtCategoryAdder.Name = "TxtCategoryAdder"
        Me.TxtCategoryAdder.Size = New System.Drawing.Size(82, 31)
        Me.TxtCategoryAdder.TabIndex = 132
        Me.TxtCategoryAdder.Text = "0"
        Me.TxtCategoryAdder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 206)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 25)
        Me.Label7.TabIndex = 133
        Me.Label7.Text = "Category Adder"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 38)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 25)
        Me.Label6.TabIndex = 131
        Me.Label6.Text = "Race Type"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1051, 637)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.GroupBox2)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "FrmMainLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.FrmMainLocation
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "FrmMain"
        Me.Text = "Penalty Calculation"
        Me.panelGender.ResumeLayout(False)
        Me.panelGender.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RaceContextMenu As ContextMenuStrip
    Friend WithEvents cMnuViewRace As ToolStripMenuItem
    Friend WithEvents cMnuViewEvent As ToolStripMenuItem
    Friend WithEvents cMnuAmendRaceDesc As ToolStripMenuItem
    Friend WithEvents cMnuDeleteRace As ToolStripMenuItem
    Friend WithEvents cMnuDeleteEvent As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents cMnuImportEvent As ToolStripMenuItem
    Friend WithEvents cMnuReCalcEvent As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents txtEventsFolder As TextBox
    Friend WithEvents dlgFolder As FolderBrowserDialog
    Friend WithEvents BtnEvent As Button
    Friend WithEvents BtnFolder As Button
    Friend WithEvents txtEvent As TextBox
    Friend WithEvents panelGender As Panel
    Friend WithEvents OptLadies As RadioButton
    Friend WithEvents OptMen As RadioButton
    Friend WithEvents BtnPreview As Button
    Friend WithEvents TxtRunType As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnSkiPro As Button
    Friend WithEvents txtSkiProFolder As TextBox
    Friend WithEvents prgBar As ProgressBar
    Friend WithEvents TxtMinPenalty As TextBox
    Friend WithEvents TxtCodex As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TxtCategoryAdder As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtPointsMax As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents OptU14 As RadioButton
    Friend WithEvents OptU16 As RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cMnuImportEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuViewEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDeleteEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuReCalcEvent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMnuAmendRaceDesc = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuViewRace = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMnuDeleteRace = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFolder = New System.Windows.Forms.Button()
        Me.txtEventsFolder = New System.Windows.Forms.TextBox()
        Me.btnEvent = New System.Windows.Forms.Button()
        Me.dlgFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtEvent = New System.Windows.Forms.TextBox()
        Me.panelGender = New System.Windows.Forms.Panel()
        Me.optLadies = New System.Windows.Forms.RadioButton()
        Me.optMen = New System.Windows.Forms.RadioButton()
        Me.txtCodex = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMinPenalty = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRunType = New System.Windows.Forms.TextBox()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnSkiPro = New System.Windows.Forms.Button()
        Me.txtSkiProFolder = New System.Windows.Forms.TextBox()
        Me.prgBar = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optU14 = New System.Windows.Forms.RadioButton()
        Me.optU16 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtPointsMax = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCategoryAdder = New System.Windows.Forms.TextBox()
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
        'btnFolder
        '
        Me.btnFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFolder.Location = New System.Drawing.Point(846, 88)
        Me.btnFolder.Margin = New System.Windows.Forms.Padding(6)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(128, 38)
        Me.btnFolder.TabIndex = 9
        Me.btnFolder.Text = "Select"
        Me.btnFolder.UseVisualStyleBackColor = True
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
        'btnEvent
        '
        Me.btnEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEvent.Location = New System.Drawing.Point(846, 146)
        Me.btnEvent.Margin = New System.Windows.Forms.Padding(6)
        Me.btnEvent.Name = "btnEvent"
        Me.btnEvent.Size = New System.Drawing.Size(128, 38)
        Me.btnEvent.TabIndex = 1
        Me.btnEvent.Text = "Select"
        Me.btnEvent.UseVisualStyleBackColor = True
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
        Me.panelGender.Controls.Add(Me.optLadies)
        Me.panelGender.Controls.Add(Me.optMen)
        Me.panelGender.Location = New System.Drawing.Point(464, 98)
        Me.panelGender.Margin = New System.Windows.Forms.Padding(6)
        Me.panelGender.Name = "panelGender"
        Me.panelGender.Size = New System.Drawing.Size(146, 106)
        Me.panelGender.TabIndex = 113
        '
        'optLadies
        '
        Me.optLadies.AutoSize = True
        Me.optLadies.Location = New System.Drawing.Point(18, 6)
        Me.optLadies.Margin = New System.Windows.Forms.Padding(6)
        Me.optLadies.Name = "optLadies"
        Me.optLadies.Size = New System.Drawing.Size(107, 29)
        Me.optLadies.TabIndex = 2
        Me.optLadies.TabStop = True
        Me.optLadies.Text = "Ladies"
        Me.optLadies.UseVisualStyleBackColor = True
        '
        'optMen
        '
        Me.optMen.AutoSize = True
        Me.optMen.Location = New System.Drawing.Point(18, 50)
        Me.optMen.Margin = New System.Windows.Forms.Padding(6)
        Me.optMen.Name = "optMen"
        Me.optMen.Size = New System.Drawing.Size(85, 29)
        Me.optMen.TabIndex = 3
        Me.optMen.TabStop = True
        Me.optMen.Text = "Men"
        Me.optMen.UseVisualStyleBackColor = True
        '
        'txtCodex
        '
        Me.txtCodex.Location = New System.Drawing.Point(810, 38)
        Me.txtCodex.Margin = New System.Windows.Forms.Padding(6)
        Me.txtCodex.Name = "txtCodex"
        Me.txtCodex.Size = New System.Drawing.Size(160, 31)
        Me.txtCodex.TabIndex = 124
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
        'txtMinPenalty
        '
        Me.txtMinPenalty.Location = New System.Drawing.Point(214, 98)
        Me.txtMinPenalty.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMinPenalty.Name = "txtMinPenalty"
        Me.txtMinPenalty.Size = New System.Drawing.Size(82, 31)
        Me.txtMinPenalty.TabIndex = 6
        Me.txtMinPenalty.Text = "0"
        Me.txtMinPenalty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        'txtRunType
        '
        Me.txtRunType.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.txtRunType.Location = New System.Drawing.Point(162, 38)
        Me.txtRunType.Margin = New System.Windows.Forms.Padding(6)
        Me.txtRunType.Name = "txtRunType"
        Me.txtRunType.ReadOnly = True
        Me.txtRunType.Size = New System.Drawing.Size(444, 31)
        Me.txtRunType.TabIndex = 120
        '
        'btnPreview
        '
        Me.btnPreview.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreview.Location = New System.Drawing.Point(812, 215)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(6)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(128, 38)
        Me.btnPreview.TabIndex = 7
        Me.btnPreview.Text = "Preview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnSkiPro
        '
        Me.btnSkiPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSkiPro.Location = New System.Drawing.Point(846, 29)
        Me.btnSkiPro.Margin = New System.Windows.Forms.Padding(6)
        Me.btnSkiPro.Name = "btnSkiPro"
        Me.btnSkiPro.Size = New System.Drawing.Size(128, 38)
        Me.btnSkiPro.TabIndex = 8
        Me.btnSkiPro.Text = "Select"
        Me.btnSkiPro.UseVisualStyleBackColor = True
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
        Me.prgBar.Location = New System.Drawing.Point(28, 610)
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
        Me.GroupBox2.Controls.Add(Me.optU14)
        Me.GroupBox2.Controls.Add(Me.optU16)
        Me.GroupBox2.Controls.Add(Me.txtEvent)
        Me.GroupBox2.Controls.Add(Me.btnEvent)
        Me.GroupBox2.Controls.Add(Me.btnFolder)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.btnSkiPro)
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
        'optU14
        '
        Me.optU14.AutoSize = True
        Me.optU14.Location = New System.Drawing.Point(484, 226)
        Me.optU14.Margin = New System.Windows.Forms.Padding(6)
        Me.optU14.Name = "optU14"
        Me.optU14.Size = New System.Drawing.Size(210, 29)
        Me.optU14.TabIndex = 132
        Me.optU14.TabStop = True
        Me.optU14.Text = "U14 only race file"
        Me.optU14.UseVisualStyleBackColor = True
        '
        'optU16
        '
        Me.optU16.AutoSize = True
        Me.optU16.Location = New System.Drawing.Point(164, 226)
        Me.optU16.Margin = New System.Windows.Forms.Padding(6)
        Me.optU16.Name = "optU16"
        Me.optU16.Size = New System.Drawing.Size(272, 29)
        Me.optU16.TabIndex = 131
        Me.optU16.TabStop = True
        Me.optU16.Text = "U14/U16 mixed race file"
        Me.optU16.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.panelGender)
        Me.GroupBox1.Controls.Add(Me.txtPointsMax)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.btnPreview)
        Me.GroupBox1.Controls.Add(Me.txtCategoryAdder)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtMinPenalty)
        Me.GroupBox1.Controls.Add(Me.txtCodex)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtRunType)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 320)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(1002, 269)
        Me.GroupBox1.TabIndex = 128
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calculation Parameters"
        '
        'txtPointsMax
        '
        Me.txtPointsMax.Location = New System.Drawing.Point(214, 154)
        Me.txtPointsMax.Margin = New System.Windows.Forms.Padding(6)
        Me.txtPointsMax.Name = "txtPointsMax"
        Me.txtPointsMax.Size = New System.Drawing.Size(82, 31)
        Me.txtPointsMax.TabIndex = 136
        Me.txtPointsMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        'txtCategoryAdder
        '
        Me.txtCategoryAdder.Location = New System.Drawing.Point(214, 204)
        Me.txtCategoryAdder.Margin = New System.Windows.Forms.Padding(6)
        Me.txtCategoryAdder.Name = "txtCategoryAdder"
        Me.txtCategoryAdder.Size = New System.Drawing.Size(82, 31)
        Me.txtCategoryAdder.TabIndex = 132
        Me.txtCategoryAdder.Text = "0"
        Me.txtCategoryAdder.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1054, 630)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.prgBar)
        Me.Controls.Add(Me.GroupBox2)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "frmMainLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.frmMainLocation
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "frmMain"
        Me.Text = "Penalty Calculation"
        Me.panelGender.ResumeLayout(False)
        Me.panelGender.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

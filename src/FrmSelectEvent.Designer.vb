<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectEvent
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSelectEvent))
		Me.lsvRaces = New System.Windows.Forms.ListView()
		Me.BtnOK = New System.Windows.Forms.Button()
		Me.BtnCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lsvRaces
		'
		Me.lsvRaces.AllowColumnReorder = True
		Me.lsvRaces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.lsvRaces.BackColor = System.Drawing.SystemColors.Window
		Me.lsvRaces.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lsvRaces.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lsvRaces.FullRowSelect = True
		Me.lsvRaces.GridLines = True
		Me.lsvRaces.Location = New System.Drawing.Point(12, 63)
		Me.lsvRaces.MultiSelect = False
		Me.lsvRaces.Name = "lsvRaces"
		Me.lsvRaces.Size = New System.Drawing.Size(921, 359)
		Me.lsvRaces.TabIndex = 42
		Me.lsvRaces.UseCompatibleStateImageBehavior = False
		Me.lsvRaces.View = System.Windows.Forms.View.Details
		'
		'BtnOK
		'
		Me.BtnOK.Location = New System.Drawing.Point(12, 17)
		Me.BtnOK.Name = "BtnOK"
		Me.BtnOK.Size = New System.Drawing.Size(59, 31)
		Me.BtnOK.TabIndex = 43
		Me.BtnOK.Text = "OK"
		Me.BtnOK.UseVisualStyleBackColor = True
		'
		'BtnCancel
		'
		Me.BtnCancel.Location = New System.Drawing.Point(86, 19)
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.Size = New System.Drawing.Size(53, 29)
		Me.BtnCancel.TabIndex = 44
		Me.BtnCancel.Text = "Cancel"
		Me.BtnCancel.UseVisualStyleBackColor = True
		'
		'FrmSelectEvent
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(945, 434)
		Me.Controls.Add(Me.BtnOK)
		Me.Controls.Add(Me.BtnCancel)
		Me.Controls.Add(Me.lsvRaces)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FrmSelectEvent"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.Text = "Select an Event"
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents lsvRaces As System.Windows.Forms.ListView
	Friend WithEvents BtnOK As System.Windows.Forms.Button
	Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class

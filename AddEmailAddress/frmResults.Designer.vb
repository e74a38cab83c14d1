<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResults
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblAdded As C1.Win.C1SuperTooltip.C1SuperLabel
	Friend WithEvents lblAddedCount As C1.Win.C1SuperTooltip.C1SuperLabel
	Friend WithEvents lblExists As C1.Win.C1SuperTooltip.C1SuperLabel
	Friend WithEvents lblExistsCount As C1.Win.C1SuperTooltip.C1SuperLabel
	Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblAdded = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.lblAddedCount = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.lblExists = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.lblExistsCount = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.cmdOk = New C1.Win.C1Input.C1Button()
		CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblAdded
		'
		Me.lblAdded.ForeColor = System.Drawing.Color.Black
		Me.lblAdded.Location = New System.Drawing.Point(13, 12)
		Me.lblAdded.Name = "lblAdded"
		Me.lblAdded.Size = New System.Drawing.Size(230, 20)
		Me.lblAdded.TabIndex = 1
		Me.lblAdded.Text = "New contacts added:"
		'
		'lblAddedCount
		'
		Me.lblAddedCount.ForeColor = System.Drawing.Color.Black
		Me.lblAddedCount.Location = New System.Drawing.Point(249, 12)
		Me.lblAddedCount.Name = "lblAddedCount"
		Me.lblAddedCount.Size = New System.Drawing.Size(50, 20)
		Me.lblAddedCount.TabIndex = 2
		Me.lblAddedCount.Text = "0"
		'
		'lblExists
		'
		Me.lblExists.ForeColor = System.Drawing.Color.Black
		Me.lblExists.Location = New System.Drawing.Point(13, 38)
		Me.lblExists.Name = "lblExists"
		Me.lblExists.Size = New System.Drawing.Size(230, 20)
		Me.lblExists.TabIndex = 3
		Me.lblExists.Text = "Addresses that were already contacts:"
		'
		'lblExistsCount
		'
		Me.lblExistsCount.ForeColor = System.Drawing.Color.Black
		Me.lblExistsCount.Location = New System.Drawing.Point(249, 38)
		Me.lblExistsCount.Name = "lblExistsCount"
		Me.lblExistsCount.Size = New System.Drawing.Size(50, 20)
		Me.lblExistsCount.TabIndex = 4
		Me.lblExistsCount.Text = "0"
		'
		'cmdOk
		'
		Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOk.Location = New System.Drawing.Point(204, 68)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.Size = New System.Drawing.Size(95, 22)
		Me.cmdOk.TabIndex = 0
		Me.cmdOk.Text = "&OK"
		Me.cmdOk.UseVisualStyleBackColor = True
		Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		'
		'frmResults
		'
		Me.AcceptButton = Me.cmdOk
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(312, 100)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.lblExistsCount)
		Me.Controls.Add(Me.lblExists)
		Me.Controls.Add(Me.lblAddedCount)
		Me.Controls.Add(Me.lblAdded)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmResults"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Add Email Address"
		CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddContacts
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
	Friend WithEvents Label1 As C1.Win.C1SuperTooltip.C1SuperLabel
	Friend WithEvents grdAddContacts As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Friend WithEvents lblCategories As C1.Win.C1SuperTooltip.C1SuperLabel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddContacts))
		Me.Label1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.grdAddContacts = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.lblCategories = New C1.Win.C1SuperTooltip.C1SuperLabel()
		Me.cmdOk = New C1.Win.C1Input.C1Button()
		Me.cmdCancel = New C1.Win.C1Input.C1Button()
		CType(Me.grdAddContacts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.Label1.ForeColor = System.Drawing.Color.Black
		Me.Label1.Location = New System.Drawing.Point(13, 12)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(487, 42)
		Me.Label1.TabIndex = 3
		Me.Label1.TabStop = False
		Me.Label1.Text = "Check the addresses you want saved, and uncheck the ones that you don't want.  Ed" & _
			"it the values by typing directly into the cells."
		Me.Label1.UseMnemonic = True
		'
		'grdAddContacts
		'
		Me.grdAddContacts.AllowBigSelection = False
		Me.grdAddContacts.BackColorSel = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(245, Byte), Integer))
		Me.grdAddContacts.Cols = 4
		Me.grdAddContacts.ColumnInfo = "4,0,0,0,0,85,Columns:"
		Me.grdAddContacts.ColumnPickerInfo.SearchMode = C1.Win.C1FlexGrid.ColumnPickerSearchMode.Contains
		Me.grdAddContacts.ColumnPickerInfo.ShowColumnMenuItem = False
		Me.grdAddContacts.ColumnPickerInfo.ShowToolButton = False
		Me.grdAddContacts.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		Me.grdAddContacts.ExtendLastCol = True
		Me.grdAddContacts.FixedCols = 0
		Me.grdAddContacts.ForeColorSel = System.Drawing.SystemColors.ControlText
		Me.grdAddContacts.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.grdAddContacts.Location = New System.Drawing.Point(12, 56)
		Me.grdAddContacts.Name = "grdAddContacts"
		Me.grdAddContacts.NodeClosedPicture = Nothing
		Me.grdAddContacts.NodeOpenPicture = Nothing
		Me.grdAddContacts.OutlineCol = -1
		Me.grdAddContacts.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.grdAddContacts.Size = New System.Drawing.Size(488, 185)
		Me.grdAddContacts.StyleInfo = resources.GetString("grdAddContacts.StyleInfo")
		Me.grdAddContacts.TabIndex = 0
		Me.grdAddContacts.TreeColor = System.Drawing.Color.DarkGray
		Me.grdAddContacts.UseCompatibleTextRendering = False
		Me.grdAddContacts.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
		'
		'lblCategories
		'
		Me.lblCategories.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.lblCategories.ForeColor = System.Drawing.Color.Black
		Me.lblCategories.Location = New System.Drawing.Point(13, 247)
		Me.lblCategories.Name = "lblCategories"
		Me.lblCategories.Size = New System.Drawing.Size(292, 50)
		Me.lblCategories.TabIndex = 2
		Me.lblCategories.TabStop = False
		Me.lblCategories.UseMnemonic = True
		'
		'cmdOk
		'
		Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdOk.Location = New System.Drawing.Point(304, 257)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.Size = New System.Drawing.Size(95, 22)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "&OK"
		Me.cmdOk.UseVisualStyleBackColor = True
		Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(405, 257)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(95, 22)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdCancel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
		'
		'frmAddContacts
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(514, 301)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.lblCategories)
		Me.Controls.Add(Me.grdAddContacts)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmAddContacts"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Add Email Addresses As Contacts"
		CType(Me.grdAddContacts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdOk, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
	Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
#End Region 
End Class

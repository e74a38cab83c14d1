<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC1))
        Me.vsIndexTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.frmFolderToStore = New System.Windows.Forms.GroupBox()
        Me.cmdStoreContactsFolder = New C1.Win.C1Input.C1Button()
        Me.txtStoreContactsFolder = New C1.Win.C1Input.C1TextBox()
        Me.frmFoldersToCheck = New System.Windows.Forms.GroupBox()
        Me.cmdChooseMultiFolder = New C1.Win.C1Input.C1Button()
        Me.cmdChooseSingleFolder = New C1.Win.C1Input.C1Button()
        Me.lstFolderName = New C1.Win.C1List.C1List()
        Me.frmWhenToScan = New System.Windows.Forms.GroupBox()
        Me.picInspectorButton = New System.Windows.Forms.PictureBox()
        Me.picExplorerButton = New System.Windows.Forms.PictureBox()
        Me.cmdChooseHotkeys = New C1.Win.C1Input.C1Button()
        Me.lblHotkey = New C1.Win.C1Input.C1TextBox()
        Me.chkEnableInspectorButton = New System.Windows.Forms.CheckBox()
        Me.chkEnableExplorerButton = New System.Windows.Forms.CheckBox()
        Me.chkEnableHotkey = New System.Windows.Forms.CheckBox()
        Me.Label3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.chkEnableOnSend = New System.Windows.Forms.CheckBox()
        Me.chkEnableOnReply = New System.Windows.Forms.CheckBox()
        Me.Label1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.cmdScanNow = New C1.Win.C1Input.C1Button()
        Me.Label2 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.frmScanNowProgress = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblFolderName = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.frmScanNowFolders = New System.Windows.Forms.GroupBox()
        Me.cmdScanChooseMultipleFolder = New C1.Win.C1Input.C1Button()
        Me.cmdScanChooseSingleFolder = New C1.Win.C1Input.C1Button()
        Me.lstScanFolderName = New C1.Win.C1List.C1List()
        Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.frmAdvancedOptions = New System.Windows.Forms.GroupBox()
        Me.cboDefaultCategory = New C1.Win.C1List.C1Combo()
        Me.Label4 = New C1.Win.C1SuperTooltip.C1SuperLabel()
        Me.chkDisplayBeforeSaving = New System.Windows.Forms.CheckBox()
        Me.chkIndividual = New System.Windows.Forms.CheckBox()
        Me.chkCopyCategories = New System.Windows.Forms.CheckBox()
        CType(Me.vsIndexTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.vsIndexTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.frmFolderToStore.SuspendLayout()
        CType(Me.cmdStoreContactsFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStoreContactsFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmFoldersToCheck.SuspendLayout()
        CType(Me.cmdChooseMultiFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdChooseSingleFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstFolderName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmWhenToScan.SuspendLayout()
        CType(Me.picInspectorButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExplorerButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdChooseHotkeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHotkey, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage2.SuspendLayout()
        Me.Frame8.SuspendLayout()
        CType(Me.cmdScanNow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmScanNowProgress.SuspendLayout()
        Me.frmScanNowFolders.SuspendLayout()
        CType(Me.cmdScanChooseMultipleFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdScanChooseSingleFolder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstScanFolderName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage3.SuspendLayout()
        Me.frmAdvancedOptions.SuspendLayout()
        CType(Me.cboDefaultCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vsIndexTab1
        '
        Me.vsIndexTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.vsIndexTab1.Controls.Add(Me.C1DockingTabPage2)
        Me.vsIndexTab1.Controls.Add(Me.C1DockingTabPage3)
        Me.vsIndexTab1.Location = New System.Drawing.Point(0, 3)
        Me.vsIndexTab1.Name = "vsIndexTab1"
        Me.vsIndexTab1.SelectedIndex = 2
        Me.vsIndexTab1.Size = New System.Drawing.Size(500, 400)
        Me.vsIndexTab1.TabIndex = 0
        Me.vsIndexTab1.TabsSpacing = 5
        Me.vsIndexTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2007
        Me.vsIndexTab1.TabTextAlignment = System.Drawing.StringAlignment.Near
        Me.vsIndexTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.vsIndexTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.Controls.Add(Me.frmFolderToStore)
        Me.C1DockingTabPage1.Controls.Add(Me.frmFoldersToCheck)
        Me.C1DockingTabPage1.Controls.Add(Me.frmWhenToScan)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 24)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(498, 375)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "&Settings"
        '
        'frmFolderToStore
        '
        Me.frmFolderToStore.Controls.Add(Me.cmdStoreContactsFolder)
        Me.frmFolderToStore.Controls.Add(Me.txtStoreContactsFolder)
        Me.frmFolderToStore.ForeColor = System.Drawing.Color.Black
        Me.frmFolderToStore.Location = New System.Drawing.Point(7, 278)
        Me.frmFolderToStore.Name = "frmFolderToStore"
        Me.frmFolderToStore.Size = New System.Drawing.Size(456, 55)
        Me.frmFolderToStore.TabIndex = 2
        Me.frmFolderToStore.TabStop = False
        Me.frmFolderToStore.Text = "Outlook folder where contacts will be stored"
        '
        'cmdStoreContactsFolder
        '
        Me.cmdStoreContactsFolder.Location = New System.Drawing.Point(322, 19)
        Me.cmdStoreContactsFolder.Name = "cmdStoreContactsFolder"
        Me.cmdStoreContactsFolder.Size = New System.Drawing.Size(129, 22)
        Me.cmdStoreContactsFolder.TabIndex = 0
        Me.cmdStoreContactsFolder.Text = "Choose Folder..."
        Me.cmdStoreContactsFolder.UseVisualStyleBackColor = True
        Me.cmdStoreContactsFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'txtStoreContactsFolder
        '
        Me.txtStoreContactsFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtStoreContactsFolder.Location = New System.Drawing.Point(9, 22)
        Me.txtStoreContactsFolder.Name = "txtStoreContactsFolder"
        Me.txtStoreContactsFolder.Size = New System.Drawing.Size(307, 18)
        Me.txtStoreContactsFolder.TabIndex = 0
        Me.txtStoreContactsFolder.Tag = Nothing
        Me.txtStoreContactsFolder.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.txtStoreContactsFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'frmFoldersToCheck
        '
        Me.frmFoldersToCheck.Controls.Add(Me.cmdChooseMultiFolder)
        Me.frmFoldersToCheck.Controls.Add(Me.cmdChooseSingleFolder)
        Me.frmFoldersToCheck.Controls.Add(Me.lstFolderName)
        Me.frmFoldersToCheck.ForeColor = System.Drawing.Color.Black
        Me.frmFoldersToCheck.Location = New System.Drawing.Point(6, 163)
        Me.frmFoldersToCheck.Name = "frmFoldersToCheck"
        Me.frmFoldersToCheck.Size = New System.Drawing.Size(458, 108)
        Me.frmFoldersToCheck.TabIndex = 1
        Me.frmFoldersToCheck.TabStop = False
        Me.frmFoldersToCheck.Text = "Contact folders to check for existing entry"
        '
        'cmdChooseMultiFolder
        '
        Me.cmdChooseMultiFolder.Location = New System.Drawing.Point(323, 47)
        Me.cmdChooseMultiFolder.Name = "cmdChooseMultiFolder"
        Me.cmdChooseMultiFolder.Size = New System.Drawing.Size(129, 22)
        Me.cmdChooseMultiFolder.TabIndex = 1
        Me.cmdChooseMultiFolder.Text = "Choose Multi Folder..."
        Me.cmdChooseMultiFolder.UseVisualStyleBackColor = True
        Me.cmdChooseMultiFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdChooseSingleFolder
        '
        Me.cmdChooseSingleFolder.Location = New System.Drawing.Point(323, 19)
        Me.cmdChooseSingleFolder.Name = "cmdChooseSingleFolder"
        Me.cmdChooseSingleFolder.Size = New System.Drawing.Size(129, 22)
        Me.cmdChooseSingleFolder.TabIndex = 0
        Me.cmdChooseSingleFolder.Text = "Choose Folder..."
        Me.cmdChooseSingleFolder.UseVisualStyleBackColor = True
        Me.cmdChooseSingleFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lstFolderName
        '
        Me.lstFolderName.Caption = "Outlook Folders"
        Me.lstFolderName.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.lstFolderName.DeadAreaBackColor = System.Drawing.SystemColors.ControlDark
        Me.lstFolderName.Images.Add(CType(resources.GetObject("lstFolderName.Images"), System.Drawing.Image))
        Me.lstFolderName.Location = New System.Drawing.Point(8, 18)
        Me.lstFolderName.MatchEntryTimeout = CType(2000, Long)
        Me.lstFolderName.Name = "lstFolderName"
        Me.lstFolderName.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.lstFolderName.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.lstFolderName.PreviewInfo.ZoomFactor = 75.0R
        Me.lstFolderName.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.lstFolderName.Size = New System.Drawing.Size(309, 84)
        Me.lstFolderName.TabIndex = 0
        Me.lstFolderName.Text = "C1List1"
        Me.lstFolderName.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.lstFolderName.PropBag = resources.GetString("lstFolderName.PropBag")
        '
        'frmWhenToScan
        '
        Me.frmWhenToScan.Controls.Add(Me.picInspectorButton)
        Me.frmWhenToScan.Controls.Add(Me.picExplorerButton)
        Me.frmWhenToScan.Controls.Add(Me.cmdChooseHotkeys)
        Me.frmWhenToScan.Controls.Add(Me.lblHotkey)
        Me.frmWhenToScan.Controls.Add(Me.chkEnableInspectorButton)
        Me.frmWhenToScan.Controls.Add(Me.chkEnableExplorerButton)
        Me.frmWhenToScan.Controls.Add(Me.chkEnableHotkey)
        Me.frmWhenToScan.Controls.Add(Me.Label3)
        Me.frmWhenToScan.Controls.Add(Me.chkEnableOnSend)
        Me.frmWhenToScan.Controls.Add(Me.chkEnableOnReply)
        Me.frmWhenToScan.Controls.Add(Me.Label1)
        Me.frmWhenToScan.Location = New System.Drawing.Point(6, 8)
        Me.frmWhenToScan.Name = "frmWhenToScan"
        Me.frmWhenToScan.Size = New System.Drawing.Size(458, 148)
        Me.frmWhenToScan.TabIndex = 0
        Me.frmWhenToScan.TabStop = False
        Me.frmWhenToScan.Text = "When To Scan"
        '
        'picInspectorButton
        '
        Me.picInspectorButton.Image = Global.AddEmailAddressProp.My.Resources.Resources.addEmailAddress
        Me.picInspectorButton.Location = New System.Drawing.Point(340, 121)
        Me.picInspectorButton.Name = "picInspectorButton"
        Me.picInspectorButton.Size = New System.Drawing.Size(16, 20)
        Me.picInspectorButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picInspectorButton.TabIndex = 10
        Me.picInspectorButton.TabStop = False
        '
        'picExplorerButton
        '
        Me.picExplorerButton.Image = Global.AddEmailAddressProp.My.Resources.Resources.addEmailAddress
        Me.picExplorerButton.Location = New System.Drawing.Point(300, 98)
        Me.picExplorerButton.Name = "picExplorerButton"
        Me.picExplorerButton.Size = New System.Drawing.Size(16, 20)
        Me.picExplorerButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picExplorerButton.TabIndex = 9
        Me.picExplorerButton.TabStop = False
        '
        'cmdChooseHotkeys
        '
        Me.cmdChooseHotkeys.Location = New System.Drawing.Point(323, 76)
        Me.cmdChooseHotkeys.Name = "cmdChooseHotkeys"
        Me.cmdChooseHotkeys.Size = New System.Drawing.Size(129, 22)
        Me.cmdChooseHotkeys.TabIndex = 5
        Me.cmdChooseHotkeys.Text = "Choose Hotkey..."
        Me.cmdChooseHotkeys.UseVisualStyleBackColor = True
        Me.cmdChooseHotkeys.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdChooseHotkeys.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lblHotkey
        '
        Me.lblHotkey.BorderColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblHotkey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHotkey.Location = New System.Drawing.Point(198, 76)
        Me.lblHotkey.Name = "lblHotkey"
        Me.lblHotkey.Size = New System.Drawing.Size(119, 18)
        Me.lblHotkey.TabIndex = 4
        Me.lblHotkey.Tag = Nothing
        '
        'chkEnableInspectorButton
        '
        Me.chkEnableInspectorButton.AutoSize = True
        Me.chkEnableInspectorButton.ForeColor = System.Drawing.Color.Black
        Me.chkEnableInspectorButton.Location = New System.Drawing.Point(93, 124)
        Me.chkEnableInspectorButton.Name = "chkEnableInspectorButton"
        Me.chkEnableInspectorButton.Size = New System.Drawing.Size(241, 17)
        Me.chkEnableInspectorButton.TabIndex = 7
        Me.chkEnableInspectorButton.Text = "Show button when reading/composing emails"
        Me.chkEnableInspectorButton.UseVisualStyleBackColor = True
        '
        'chkEnableExplorerButton
        '
        Me.chkEnableExplorerButton.AutoSize = True
        Me.chkEnableExplorerButton.ForeColor = System.Drawing.Color.Black
        Me.chkEnableExplorerButton.Location = New System.Drawing.Point(93, 101)
        Me.chkEnableExplorerButton.Name = "chkEnableExplorerButton"
        Me.chkEnableExplorerButton.Size = New System.Drawing.Size(201, 17)
        Me.chkEnableExplorerButton.TabIndex = 6
        Me.chkEnableExplorerButton.Text = "Show button in main Outlook window"
        Me.chkEnableExplorerButton.UseVisualStyleBackColor = True
        '
        'chkEnableHotkey
        '
        Me.chkEnableHotkey.AutoSize = True
        Me.chkEnableHotkey.ForeColor = System.Drawing.Color.Black
        Me.chkEnableHotkey.Location = New System.Drawing.Point(93, 78)
        Me.chkEnableHotkey.Name = "chkEnableHotkey"
        Me.chkEnableHotkey.Size = New System.Drawing.Size(99, 17)
        Me.chkEnableHotkey.TabIndex = 3
        Me.chkEnableHotkey.Text = "Enable Hotkey:"
        Me.chkEnableHotkey.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(36, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Manual:"
        Me.Label3.UseMnemonic = True
        '
        'chkEnableOnSend
        '
        Me.chkEnableOnSend.AutoSize = True
        Me.chkEnableOnSend.ForeColor = System.Drawing.Color.Black
        Me.chkEnableOnSend.Location = New System.Drawing.Point(93, 50)
        Me.chkEnableOnSend.Name = "chkEnableOnSend"
        Me.chkEnableOnSend.Size = New System.Drawing.Size(183, 17)
        Me.chkEnableOnSend.TabIndex = 2
        Me.chkEnableOnSend.Text = "Enable when sending new emails"
        Me.chkEnableOnSend.UseVisualStyleBackColor = True
        '
        'chkEnableOnReply
        '
        Me.chkEnableOnReply.AutoSize = True
        Me.chkEnableOnReply.ForeColor = System.Drawing.Color.Black
        Me.chkEnableOnReply.Location = New System.Drawing.Point(93, 27)
        Me.chkEnableOnReply.Name = "chkEnableOnReply"
        Me.chkEnableOnReply.Size = New System.Drawing.Size(127, 17)
        Me.chkEnableOnReply.TabIndex = 1
        Me.chkEnableOnReply.Text = "Enable when replying"
        Me.chkEnableOnReply.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(26, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Automatic:"
        Me.Label1.UseMnemonic = True
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.Frame8)
        Me.C1DockingTabPage2.Controls.Add(Me.frmScanNowProgress)
        Me.C1DockingTabPage2.Controls.Add(Me.frmScanNowFolders)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 24)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(498, 375)
        Me.C1DockingTabPage2.TabIndex = 1
        Me.C1DockingTabPage2.Text = "Scan &Now"
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.cmdScanNow)
        Me.Frame8.Controls.Add(Me.Label2)
        Me.Frame8.Location = New System.Drawing.Point(3, 206)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(469, 124)
        Me.Frame8.TabIndex = 4
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Using Scan Now"
        '
        'cmdScanNow
        '
        Me.cmdScanNow.Location = New System.Drawing.Point(165, 90)
        Me.cmdScanNow.Name = "cmdScanNow"
        Me.cmdScanNow.Size = New System.Drawing.Size(115, 25)
        Me.cmdScanNow.TabIndex = 0
        Me.cmdScanNow.Text = "&Scan Now"
        Me.cmdScanNow.UseVisualStyleBackColor = True
        Me.cmdScanNow.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdScanNow.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(10, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(441, 49)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.UseMnemonic = True
        '
        'frmScanNowProgress
        '
        Me.frmScanNowProgress.Controls.Add(Me.ProgressBar1)
        Me.frmScanNowProgress.Controls.Add(Me.lblFolderName)
        Me.frmScanNowProgress.Location = New System.Drawing.Point(3, 125)
        Me.frmScanNowProgress.Name = "frmScanNowProgress"
        Me.frmScanNowProgress.Size = New System.Drawing.Size(469, 67)
        Me.frmScanNowProgress.TabIndex = 3
        Me.frmScanNowProgress.TabStop = False
        Me.frmScanNowProgress.Text = "Progress"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(13, 40)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(443, 16)
        Me.ProgressBar1.TabIndex = 1
        '
        'lblFolderName
        '
        Me.lblFolderName.ForeColor = System.Drawing.Color.Black
        Me.lblFolderName.Location = New System.Drawing.Point(13, 19)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(443, 17)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "Folder Name"
        Me.lblFolderName.UseMnemonic = True
        '
        'frmScanNowFolders
        '
        Me.frmScanNowFolders.Controls.Add(Me.cmdScanChooseMultipleFolder)
        Me.frmScanNowFolders.Controls.Add(Me.cmdScanChooseSingleFolder)
        Me.frmScanNowFolders.Controls.Add(Me.lstScanFolderName)
        Me.frmScanNowFolders.Location = New System.Drawing.Point(3, 3)
        Me.frmScanNowFolders.Name = "frmScanNowFolders"
        Me.frmScanNowFolders.Size = New System.Drawing.Size(469, 108)
        Me.frmScanNowFolders.TabIndex = 2
        Me.frmScanNowFolders.TabStop = False
        Me.frmScanNowFolders.Text = "Contact folders to check for existing entry"
        '
        'cmdScanChooseMultipleFolder
        '
        Me.cmdScanChooseMultipleFolder.Location = New System.Drawing.Point(334, 47)
        Me.cmdScanChooseMultipleFolder.Name = "cmdScanChooseMultipleFolder"
        Me.cmdScanChooseMultipleFolder.Size = New System.Drawing.Size(129, 22)
        Me.cmdScanChooseMultipleFolder.TabIndex = 1
        Me.cmdScanChooseMultipleFolder.Text = "Choose Multi Folder..."
        Me.cmdScanChooseMultipleFolder.UseVisualStyleBackColor = True
        Me.cmdScanChooseMultipleFolder.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdScanChooseMultipleFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdScanChooseSingleFolder
        '
        Me.cmdScanChooseSingleFolder.Location = New System.Drawing.Point(334, 19)
        Me.cmdScanChooseSingleFolder.Name = "cmdScanChooseSingleFolder"
        Me.cmdScanChooseSingleFolder.Size = New System.Drawing.Size(129, 22)
        Me.cmdScanChooseSingleFolder.TabIndex = 0
        Me.cmdScanChooseSingleFolder.Text = "Choose Folder..."
        Me.cmdScanChooseSingleFolder.UseVisualStyleBackColor = True
        Me.cmdScanChooseSingleFolder.VisualStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        Me.cmdScanChooseSingleFolder.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lstScanFolderName
        '
        Me.lstScanFolderName.Caption = "Outlook Folders"
        Me.lstScanFolderName.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.lstScanFolderName.DeadAreaBackColor = System.Drawing.SystemColors.ControlDark
        Me.lstScanFolderName.Images.Add(CType(resources.GetObject("lstScanFolderName.Images"), System.Drawing.Image))
        Me.lstScanFolderName.Location = New System.Drawing.Point(8, 18)
        Me.lstScanFolderName.MatchEntryTimeout = CType(2000, Long)
        Me.lstScanFolderName.Name = "lstScanFolderName"
        Me.lstScanFolderName.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.lstScanFolderName.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.lstScanFolderName.PreviewInfo.ZoomFactor = 75.0R
        Me.lstScanFolderName.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.lstScanFolderName.Size = New System.Drawing.Size(320, 84)
        Me.lstScanFolderName.TabIndex = 2
        Me.lstScanFolderName.Text = "C1List2"
        Me.lstScanFolderName.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.lstScanFolderName.PropBag = resources.GetString("lstScanFolderName.PropBag")
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.Controls.Add(Me.frmAdvancedOptions)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(1, 24)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(498, 375)
        Me.C1DockingTabPage3.TabIndex = 2
        Me.C1DockingTabPage3.Text = "&Advanced"
        '
        'frmAdvancedOptions
        '
        Me.frmAdvancedOptions.Controls.Add(Me.cboDefaultCategory)
        Me.frmAdvancedOptions.Controls.Add(Me.Label4)
        Me.frmAdvancedOptions.Controls.Add(Me.chkDisplayBeforeSaving)
        Me.frmAdvancedOptions.Controls.Add(Me.chkIndividual)
        Me.frmAdvancedOptions.Controls.Add(Me.chkCopyCategories)
        Me.frmAdvancedOptions.ForeColor = System.Drawing.Color.Black
        Me.frmAdvancedOptions.Location = New System.Drawing.Point(10, 13)
        Me.frmAdvancedOptions.Name = "frmAdvancedOptions"
        Me.frmAdvancedOptions.Size = New System.Drawing.Size(454, 126)
        Me.frmAdvancedOptions.TabIndex = 0
        Me.frmAdvancedOptions.TabStop = False
        Me.frmAdvancedOptions.Text = "Advanced Options"
        '
        'cboDefaultCategory
        '
        Me.cboDefaultCategory.AutoSelect = True
        Me.cboDefaultCategory.Caption = ""
        Me.cboDefaultCategory.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cboDefaultCategory.ColumnHeaders = False
        Me.cboDefaultCategory.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        Me.cboDefaultCategory.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cboDefaultCategory.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cboDefaultCategory.ExtendRightColumn = True
        Me.cboDefaultCategory.Images.Add(CType(resources.GetObject("cboDefaultCategory.Images"), System.Drawing.Image))
        Me.cboDefaultCategory.LimitToList = True
        Me.cboDefaultCategory.Location = New System.Drawing.Point(252, 18)
        Me.cboDefaultCategory.MatchEntryTimeout = CType(2000, Long)
        Me.cboDefaultCategory.MaxDropDownItems = CType(5, Short)
        Me.cboDefaultCategory.MaxLength = 32767
        Me.cboDefaultCategory.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cboDefaultCategory.Name = "cboDefaultCategory"
        Me.cboDefaultCategory.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cboDefaultCategory.Size = New System.Drawing.Size(196, 21)
        Me.cboDefaultCategory.TabIndex = 1
        Me.cboDefaultCategory.Text = "C1Combo1"
        Me.cboDefaultCategory.VisualStyle = C1.Win.C1List.VisualStyle.Office2007Blue
        Me.cboDefaultCategory.PropBag = resources.GetString("cboDefaultCategory.PropBag")
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(9, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(237, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Set the default category for the new contact to:"
        Me.Label4.UseMnemonic = True
        '
        'chkDisplayBeforeSaving
        '
        Me.chkDisplayBeforeSaving.AutoSize = True
        Me.chkDisplayBeforeSaving.ForeColor = System.Drawing.Color.Black
        Me.chkDisplayBeforeSaving.Location = New System.Drawing.Point(9, 90)
        Me.chkDisplayBeforeSaving.Name = "chkDisplayBeforeSaving"
        Me.chkDisplayBeforeSaving.Size = New System.Drawing.Size(215, 17)
        Me.chkDisplayBeforeSaving.TabIndex = 4
        Me.chkDisplayBeforeSaving.Text = "Display contact for editing before saving"
        Me.chkDisplayBeforeSaving.UseVisualStyleBackColor = True
        '
        'chkIndividual
        '
        Me.chkIndividual.AutoSize = True
        Me.chkIndividual.ForeColor = System.Drawing.Color.Black
        Me.chkIndividual.Location = New System.Drawing.Point(9, 67)
        Me.chkIndividual.Name = "chkIndividual"
        Me.chkIndividual.Size = New System.Drawing.Size(239, 17)
        Me.chkIndividual.TabIndex = 3
        Me.chkIndividual.Text = "Automatically add contacts without prompting"
        Me.chkIndividual.UseVisualStyleBackColor = True
        '
        'chkCopyCategories
        '
        Me.chkCopyCategories.AutoSize = True
        Me.chkCopyCategories.ForeColor = System.Drawing.Color.Black
        Me.chkCopyCategories.Location = New System.Drawing.Point(9, 44)
        Me.chkCopyCategories.Name = "chkCopyCategories"
        Me.chkCopyCategories.Size = New System.Drawing.Size(246, 17)
        Me.chkCopyCategories.TabIndex = 2
        Me.chkCopyCategories.Text = "Copy the email's categories to the new contact"
        Me.chkCopyCategories.UseVisualStyleBackColor = True
        '
        'UC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.Controls.Add(Me.vsIndexTab1)
        Me.Name = "UC1"
        Me.Size = New System.Drawing.Size(503, 406)
        CType(Me.vsIndexTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.vsIndexTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.frmFolderToStore.ResumeLayout(False)
        CType(Me.cmdStoreContactsFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStoreContactsFolder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmFoldersToCheck.ResumeLayout(False)
        CType(Me.cmdChooseMultiFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdChooseSingleFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstFolderName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmWhenToScan.ResumeLayout(False)
        Me.frmWhenToScan.PerformLayout()
        CType(Me.picInspectorButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExplorerButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdChooseHotkeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHotkey, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage2.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        CType(Me.cmdScanNow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmScanNowProgress.ResumeLayout(False)
        Me.frmScanNowFolders.ResumeLayout(False)
        CType(Me.cmdScanChooseMultipleFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdScanChooseSingleFolder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstScanFolderName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage3.ResumeLayout(False)
        Me.frmAdvancedOptions.ResumeLayout(False)
        Me.frmAdvancedOptions.PerformLayout()
        CType(Me.cboDefaultCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vsIndexTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents frmWhenToScan As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableInspectorButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableExplorerButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableHotkey As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents chkEnableOnSend As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableOnReply As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmFoldersToCheck As System.Windows.Forms.GroupBox
    Friend WithEvents frmFolderToStore As System.Windows.Forms.GroupBox
    Friend WithEvents cmdStoreContactsFolder As C1.Win.C1Input.C1Button
    Friend WithEvents txtStoreContactsFolder As C1.Win.C1Input.C1TextBox
    Friend WithEvents lstFolderName As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMultiFolder As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseSingleFolder As C1.Win.C1Input.C1Button
    Friend WithEvents frmScanNowProgress As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmScanNowFolders As System.Windows.Forms.GroupBox
    Friend WithEvents cmdScanChooseMultipleFolder As C1.Win.C1Input.C1Button
    Friend WithEvents cmdScanChooseSingleFolder As C1.Win.C1Input.C1Button
    Friend WithEvents lstScanFolderName As C1.Win.C1List.C1List
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdScanNow As C1.Win.C1Input.C1Button
    Friend WithEvents Label2 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmAdvancedOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkDisplayBeforeSaving As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndividual As System.Windows.Forms.CheckBox
    Friend WithEvents chkCopyCategories As System.Windows.Forms.CheckBox
    Friend WithEvents cboDefaultCategory As C1.Win.C1List.C1Combo
    Friend WithEvents Label4 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents lblHotkey As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdChooseHotkeys As C1.Win.C1Input.C1Button
    Friend WithEvents picExplorerButton As System.Windows.Forms.PictureBox
    Friend WithEvents picInspectorButton As System.Windows.Forms.PictureBox

End Class

' The property page's jobs, driven through the example host's options dialog ("options": the page
' created by its ProgId, SetHost with the host object, OK / Apply / Cancel) as a user drives them.
Imports System.Reflection

Public Class PageTests
    Inherits HostTest

    <Fact>
    Public Sub LoadValuesShowsTheStoredSettingsAndFixesAStaleExclusionFolder()
        ' Settings are stored before the options dialog opens so that LoadValues reads them; the
        ' exclusion folder has stale ids but a valid full path.
        Run({"category Clients", "category Vendors", "folder Contacts\Friends | contacts"})
        For Each kv In {"EnableOnReply=0", "EnableOnSend=1", "EnableHotkey=1", "EnableExplorerButton=1", "EnableInspectorButton=0",
                        "Individual=0", "DisplayBeforeSaving=1", "CopyCategories=0", "DefaultCategory=Clients", "AddEmailAddressFolderName=Friends",
                        "ExclusionFolderCount=1", "ExclusionFolderName0=Friends", "ExclusionFolderEntryId0=stale", "ExclusionFolderStoreId0=stale",
                        "ExclusionFullFolderPath0=\\Personal Folders\Contacts\Friends", "FolderCount=2", "FolderName0=Inbox", "FolderName1=Sent Items"}
            SetSetting(kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        Dim boxes, contacts, exclusions, scans, categories, category As String
        ' Handlers answer dialogs in the order they appear: OK for the folder message raised while
        ' the page loads, then the options dialog itself.
        Dim answers As Answers = Run("options", Press("OK"),
                                     Sub(options)
                                         ' One character per box in CheckBoxes order.
                                         ' EnableOnReply 0, EnableOnSend 1, EnableHotkey 1,
                                         ' EnableExplorerButton 1, EnableInspectorButton 0,
                                         ' Individual 0, DisplayBeforeSaving 1 and CopyCategories
                                         ' 0 give 01110010.
                                         boxes = String.Concat(CheckBoxes.Select(Function(n) If(Find(Of CheckBox)(options, n).Checked, "1", "0")))
                                         contacts = FieldText(options, "txtStoreContactsFolder")
                                         exclusions = String.Join(";", Items(options, "lstFolderName"))
                                         scans = String.Join(";", Items(options, "lstScanFolderName"))
                                         categories = String.Join(";", Items(options, "cboDefaultCategory"))
                                         category = FieldText(options, "cboDefaultCategory")
                                         Press("Cancel")(options)
                                     End Sub)
        Assert.Equal("01110010", boxes)
        Assert.Equal("Friends", contacts)
        Assert.Equal("Friends", exclusions)
        Assert.Equal("Inbox;Sent Items", scans)
        ' The category combo starts with (none), followed by the categories the run created.
        Assert.Equal("(none);Vendors;Clients", categories)
        Assert.Equal("Clients", category)
        ' CheckAndFixFolder found the folder by its path and the page wrote its ids back.
        Assert.Contains("Folder \\Personal Folders\Contacts\Friends fixed.", answers.Seen(0))
        ' The ids written back are those of the live Friends folder, replacing the stale values in
        ' the settings.
        Assert.Equal(Folder("Contacts\Friends").EntryID, Setting("ExclusionFolderEntryId0"))
        Assert.Equal(Folder("Contacts\Friends").StoreID, Setting("ExclusionFolderStoreId0"))
    End Sub

    <Fact>
    Public Sub ApplyWritesTheControlsAndRefreshesOnlyWhatChanged()
        SetSetting("DefaultCategory", "Clients")
        Dim said As New List(Of String)
        ' Keeps only the last word of each engine line that names a message, which is the message
        ' name such as RefreshHotkey.
        AddHandler Runner.Engine.Said, Sub(text) If text.Contains("to the message ") Then said.Add(text.Substring(text.LastIndexOf(" ") + 1))
        Dim steps As New List(Of String)
        Dim apply As Action(Of Form, String, Boolean) =
            Sub(options, box, value)
                ' Each step sets one box and presses Apply. It then records the messages sent, the
                ' engine's control captions and the hotkey keys, and clears the message list for
                ' the next step.
                Check(options, box, value)
                Press("Apply")(options)
                steps.Add(String.Join(",", said) & ": " & String.Join(",", Runner.Engine.Controls.Select(Function(c) c.Caption)) &
                          " / " & String.Join(",", Runner.Engine.Hotkeys.Select(Function(h) h.Value.KeyData)))
                said.Clear()
            End Sub
        Run("options", Sub(options)
                           ' These five boxes are flipped without their own Apply. They send no
                           ' refresh message, as the first recorded step shows by naming only
                           ' RefreshExplorerButton.
                           For Each box As String In {"chkEnableOnReply", "chkEnableOnSend", "chkIndividual", "chkDisplayBeforeSaving", "chkCopyCategories"}
                               Check(options, box, Not Find(Of CheckBox)(options, box).Checked)
                           Next
                           ' Choosing (none) stores an empty DefaultCategory.
                           Find(Of ComboBox)(options, "cboDefaultCategory").Text = "(none)"
                           apply(options, "chkEnableExplorerButton", False)
                           apply(options, "chkEnableExplorerButton", True)
                           apply(options, "chkEnableHotkey", True)
                           apply(options, "chkEnableInspectorButton", False)
                           Press("Cancel")(options)
                       End Sub)
        ' Each Apply sends the one message of the box changed: the explorer button goes and comes back, the hotkey comes.
        Assert.Equal({"RefreshExplorerButton:  / ", "RefreshExplorerButton: Add Email Address / ",
                      "RefreshHotkey: Add Email Address / F2", "RefreshInspectorButton: Add Email Address / F2"}, steps)
        ' The final Cancel undoes nothing already applied: the flipped boxes, the empty category
        ' and the last states of the three refresh boxes remain stored.
        Assert.Equal("0,0,0,1,0,,1,0,1", String.Join(",", {"EnableOnReply", "EnableOnSend", "Individual", "DisplayBeforeSaving", "CopyCategories",
                                                           "DefaultCategory", "EnableExplorerButton", "EnableInspectorButton", "EnableHotkey"}.Select(AddressOf Setting)))
    End Sub

    <Fact>
    Public Sub ChoosingTheContactsFolderRefusesAMailFolderAndAppliesAContactsFolder()
        Run("folder Contacts\Friends | contacts")
        Dim shown As New List(Of String)
        Dim answers As Answers = Run("options", Sub(options)
                                                    ' The button is clicked twice. The first time, the
                                                    ' Inbox is picked and its warning answered with OK;
                                                    ' the second time, the Friends contacts folder is
                                                    ' picked.
                                                    Click(options, "cmdStoreContactsFolder")
                                                    shown.Add(FieldText(options, "txtStoreContactsFolder"))
                                                    Click(options, "cmdStoreContactsFolder")
                                                    shown.Add(FieldText(options, "txtStoreContactsFolder"))
                                                    shown.Add(Setting("AddEmailAddressFolderName"))
                                                    Press("OK")(options)
                                                End Sub, PickFolder("\\Personal Folders\Inbox"), Press("OK"), PickFolder("\\Personal Folders\Contacts\Friends"))
        ' Seen(2) is the warning, after the options dialog and the first folder list.
        Assert.Contains("Warning: This folder will not accept contacts", answers.Seen(2))
        ' The mail folder changed nothing; the contacts folder waits for Apply (OK), which stores it.
        Assert.Equal({"Contacts", "Friends", "Contacts"}, shown)
        Dim friends As Outlook.MAPIFolder = Folder("Contacts\Friends")
        ' After OK all four settings hold the Friends folder, including its full folder path.
        Assert.Equal({friends.EntryID, friends.StoreID, "Friends", friends.FullFolderPath},
                     {"EntryId", "StoreId", "Name", "FullPath"}.Select(Function(k) Setting("AddEmailAddressFolder" & k)))
    End Sub

    <Fact>
    Public Sub ChosenExclusionFoldersAreWrittenAtOnceAndStartTheNextPickChecked()
        Run("folder Contacts\Friends | contacts")
        Dim listed As New List(Of String)
        Dim startedWith As String = ""
        ' Single picker, then Cancel: the pick is written anyway.
        Run("options", Sub(options)
                           ' The single folder picker has no check boxes, so Pick selects the
                           ' Friends node instead of checking it.
                           Click(options, "cmdChooseSingleFolder")
                           listed.Add(String.Join(";", Items(options, "lstFolderName")))
                           Press("Cancel")(options)
                       End Sub, Pick("Friends"))
        Dim friends As Outlook.MAPIFolder = Folder("Contacts\Friends")
        ' The full path setting is compared with FolderPath here.
        Assert.Equal({"1", "Friends", friends.EntryID, friends.StoreID, friends.FolderPath},
                     {"Count", "Name0", "EntryId0", "StoreId0"}.Select(Function(k) Setting("ExclusionFolder" & k)).Concat({Setting("ExclusionFullFolderPath0")}))
        ' A new page: CheckAndFixFolder finds the folder, and the multi picker starts with it checked.
        Dim answers As Answers = Run("options", Press("OK"),
                                     Sub(options)
                                         ' On the new page, OK answers the "found" message raised
                                         ' on load. The multi picker then adds Contacts to the
                                         ' already checked Friends.
                                         Click(options, "cmdChooseMultiFolder")
                                         listed.Add(String.Join(";", Items(options, "lstFolderName")))
                                         Press("Cancel")(options)
                                     End Sub, Sub(picker)
                                                  startedWith = Checked(picker)
                                                  Pick("Contacts")(picker)
                                              End Sub)
        Assert.Contains("Folder \\Personal Folders\Contacts\Friends found.", answers.Seen(0))
        Assert.Equal("Friends", startedWith)
        ' After the second pick, slot 0 becomes Contacts and slot 1 Friends, matching the list,
        ' and the count is 2.
        Assert.Equal({"Friends", "Contacts;Friends"}, listed)
        Assert.Equal({"2", "Contacts", "Friends", Folder("Contacts").EntryID, friends.EntryID, "\\Personal Folders\Contacts"},
                     {"Count", "Name0", "Name1", "EntryId0", "EntryId1"}.Select(Function(k) Setting("ExclusionFolder" & k)).Concat({Setting("ExclusionFullFolderPath0")}))
    End Sub

    <Fact>
    Public Sub ChosenScanNowFoldersAreWrittenAtOnceAndThePickerStartsWithItsOwnList()
        Dim contacts As Outlook.MAPIFolder = Folder("Contacts")
        ' An exclusion folder is stored first, so the scan pickers can be seen to start without
        ' it.
        For Each kv In {"ExclusionFolderCount=1", "ExclusionFolderName0=Contacts", "ExclusionFolderEntryId0=" & contacts.EntryID, "ExclusionFolderStoreId0=" & contacts.StoreID}
            SetSetting(kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        Dim listed As New List(Of String), startedWith As New List(Of String), written As New List(Of String)
        ' Wraps a pick action so that the folders the picker shows checked are recorded before it
        ' picks.
        Dim remember As Func(Of Action(Of Form), Action(Of Form)) = Function(pick) Sub(picker)
                                                                                     startedWith.Add(Checked(picker))
                                                                                     pick(picker)
                                                                                 End Sub
        Run("options", Sub(options)
                           ' The multi picker runs first, then the single one. After each, the
                           ' list and the stored scan settings are read at once, without Apply.
                           For Each button As String In {"cmdScanChooseMultipleFolder", "cmdScanChooseSingleFolder"}
                               Click(options, button)
                               listed.Add(String.Join(";", Items(options, "lstScanFolderName")))
                               written.Add(String.Join(";", {"FolderCount", "FolderName0", "FolderName1", "FolderEntryId0"}.Select(AddressOf Setting)))
                           Next
                           Press("Cancel")(options)
                       End Sub, remember(Pick("Inbox", "Sent Items")), remember(Pick("Drafts")))
        ' The multi picker starts empty although Contacts is an exclusion folder; the single
        ' picker starts with the scan list just chosen.
        Assert.Equal({"", "Inbox;Sent Items"}, startedWith)
        Assert.Equal({"Inbox;Sent Items", "Drafts"}, listed)
        ' After the single pick the count is 1 and slot 0 is Drafts. FolderName1 still holds Sent
        ' Items from before but lies beyond the count.
        Assert.Equal({"2;Inbox;Sent Items;" & Folder("Inbox").EntryID, "1;Drafts;Sent Items;" & Folder("Drafts").EntryID}, written)
    End Sub

    <Fact>
    Public Sub ScanNowAddsTheChosenFoldersAddressesOnlyWhenFoldersAreChosenAndApplied()
        Run({"contact Contacts | name: Bob Known | email: bob@known.org",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Known <bob@known.org>; Carol Jones <carol@y.org>",
             "mail Sent Items | from: Me Myself <me@z.org> | to: Dan Brown <dan@w.org>"})
        ' No folders chosen yet, then chosen but not applied: two refusals; OK applies.
        Dim refusals As Answers = Run("options", Sub(options)
                                                     Click(options, "cmdScanNow")
                                                     Click(options, "cmdScanChooseMultipleFolder")
                                                     Click(options, "cmdScanNow")
                                                     Press("OK")(options)
                                                 End Sub, Press("OK"), Pick("Inbox", "Sent Items"), Press("OK"))
        Assert.Contains("No Outlook folders have been chosen.", refusals.Seen(1))
        Assert.Contains("You must Apply your settings before continuing.", refusals.Seen(3))
        ' Neither refused scan added a contact.
        Assert.Equal({"Bob Known <bob@known.org>"}, Contacts())
        ' A page whose folders are applied scans: senders and recipients, Sent Items recipients only.
        Dim scan As Answers = Run("options", Sub(options)
                                                 Click(options, "cmdScanNow")
                                                 Press("Cancel")(options)
                                             End Sub, Press("OK"))
        ' The Inbox mail's sender and its recipient who is not yet a contact, plus the Sent Items
        ' recipient without its sender, make 3 new contacts.
        Assert.Contains("Added 3 new contacts to Contacts", scan.Seen(1))
        Assert.Equal({"Bob Known <bob@known.org>", "Ann Smith <ann@x.org>", "Carol Jones <carol@y.org>", "Dan Brown <dan@w.org>"}, Contacts())
    End Sub

    <Fact>
    Public Sub AChosenHotkeyShowsAndReplacesTheOldOneInTheEngineOnApply()
        Dim shown As New List(Of String), before As String = ""
        Run("options", Sub(options)
                           ' The label is read before any change, so the cancelled choice can be
                           ' compared with it.
                           before = FieldText(options, "lblHotkey")
                           Check(options, "chkEnableHotkey", True)
                           Press("Apply")(options)
                           shown.Add(String.Join(",", Runner.Engine.Hotkeys.Select(Function(h) h.Value.KeyData)))
                           For i As Integer = 1 To 2
                               ' The first Choose Hotkey dialog is cancelled, leaving the label as
                               ' it was and the page not dirty. The second receives Control Or F7,
                               ' which the label shows as Ctrl+F7, and the page becomes dirty.
                               Click(options, "cmdChooseHotkeys")
                               shown.Add(FieldText(options, "lblHotkey") & If(Page(options).Dirty, " dirty", ""))
                           Next
                           Press("Apply")(options)
                           Press("Cancel")(options)
                       End Sub, Press("Cancel"), PressKey(Keys.Control Or Keys.F7))
        ' Cancel keeps the key; OK shows the new one; Apply swaps F2 for it (the OldKeystroke slip left F2).
        Assert.Equal({"F2", before, "Ctrl+F7 dirty"}, shown)
        ' KeyData prints as the Keys flag names "F7, Control"; only one hotkey remains.
        Assert.Equal("F7, Control", String.Join(" / ", Runner.Engine.Hotkeys.Select(Function(h) h.Value.KeyData)))
        ' The keystroke is stored as the integer value of the key combination.
        Assert.Equal(CStr(CInt(Keys.Control Or Keys.F7)), Setting("HotkeyKeystroke"))
    End Sub

    <Fact>
    Public Sub HoverShowsAControlsHelpOnceUntilResetAndEnabledFalseDisablesThePage()
        Dim help As New List(Of String), enabled As New List(Of String)
        Run("options", Sub(options)
                           ' The empty name clears the status line by hand, so the repeated hover,
                           ' which sends nothing, leaves it empty. "reset" calls ResetHelpText,
                           ' and its reply "ok" is recorded in place of a status text.
                           For Each name As String In {"chkEnableOnSend", "cmdScanNow", "", "cmdScanNow", "reset", "cmdScanNow"}
                               If name = "" Then StatusLine(options) = "" : Continue For
                               If name = "reset" Then help.Add(Page(options).SendPropMessage("ResetHelpText", "")) : Continue For
                               Hover(options, name)
                               help.Add(StatusLine(options))
                           Next
                           For Each value As Boolean In {False, True}
                               ' Setting Enabled on the page sets the Enabled state of its
                               ' controls, checked here on three of them.
                               Page(options).Enabled = value
                               enabled.Add(String.Join(",", {"chkEnableOnSend", "cmdScanNow", "cboDefaultCategory"}.Select(Function(n) options.Controls.Find(n, True)(0).Enabled)))
                           Next
                           Press("Cancel")(options)
                       End Sub)
        Dim send As String = "Adds the recipients of each new email you send to your contacts."
        Dim scan As String = "Reads the chosen folders now and adds their email addresses to your contacts."
        ' Hovering the same control again sends nothing until ResetHelpText.
        Assert.Equal({send, scan, "", "ok", scan}, help)
        Assert.Equal({"False,False,False", "True,True,True"}, enabled)
    End Sub

    ''' <summary>The category combo and the group boxes show their help too.</summary>
    <Fact>
    Public Sub HoveringTheCategoryComboOrAGroupBoxShowsItsHelp()
        Dim help As New List(Of String)
        Run("options", Sub(options)
                           ' frmFoldersToCheck is a group box, and hovering it shows help like any
                           ' other control.
                           For Each name As String In {"cboDefaultCategory", "frmFoldersToCheck"}
                               Hover(options, name)
                               help.Add(StatusLine(options))
                           Next
                           Press("Cancel")(options)
                       End Sub)
        Assert.Equal({"Sets the category that each new contact gets.",
                      "Holds the contact folders that are checked for an existing entry before an address is added."}, help)
    End Sub

    ' ---- helpers: the page's controls, the pickers ----

    ''' <summary>The page's check boxes, in the order the tests read them.</summary>
    Private Shared ReadOnly CheckBoxes As String() = {"chkEnableOnReply", "chkEnableOnSend", "chkEnableHotkey", "chkEnableExplorerButton",
        "chkEnableInspectorButton", "chkIndividual", "chkDisplayBeforeSaving", "chkCopyCategories"}

    ''' <summary>
    ''' Searches all descendants and takes the first match; a missing name throws, and a control of
    ''' another type fails the cast.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
        Return CType(root.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Click(ByVal root As Control, ByVal name As String)
        ' As a user does: bring the button's tab to the front first.
        Dim button As Button = Find(Of Button)(root, name)
        Dim tab As Control = button
        ' Walks up from the button to its TabPage, so the button must sit on a tab page.
        Do Until TypeOf tab Is TabPage : tab = tab.Parent : Loop
        CType(tab.Parent, TabControl).SelectedTab = CType(tab, TabPage)
        ' PerformClick only clicks a button that can be selected, which needs it visible; this is
        ' why its tab is in front.
        button.PerformClick()
    End Sub

    Private Shared Sub Check(ByVal root As Control, ByVal name As String, ByVal value As Boolean)
        Dim box As CheckBox = Find(Of CheckBox)(root, name)
        ' The protected OnClick is invoked through reflection, and only when the state differs.
        ' The box then toggles through its own click handling, as a user click would, and the page
        ' sees the change.
        If box.Checked <> value Then GetType(CheckBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ''' <summary>The rows of a list or combo.</summary>
    Private Shared Function Items(ByVal root As Control, ByVal name As String) As String()
        Dim list As Object = root.Controls.Find(name, True)(0)
        ' Late-bound Items serves both ListBox and ComboBox; each entry is turned into a string.
        Return CType(list.Items, IList).Cast(Of Object)().Select(Function(i) CStr(i)).ToArray()
    End Function

    ''' <summary>The options dialog's status line, where the host shows SetHotHelp's text.</summary>
    Private Shared Property StatusLine(ByVal options As Form) As String
        Get
            ' The status line is taken as the first Label inside the first Panel directly on the
            ' dialog.
            Return options.Controls.OfType(Of Panel)().First().Controls.OfType(Of Label)().First().Text
        End Get
        Set(value As String)
            ' Writing it lets a test clear the text between hovers.
            options.Controls.OfType(Of Panel)().First().Controls.OfType(Of Label)().First().Text = value
        End Set
    End Property

    Private Shared Sub Hover(ByVal root As Control, ByVal name As String)
        ' Invokes the protected OnMouseMove at point 2,2 with no button pressed, raising the
        ' MouseMove that brings up the control's help.
        GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(root.Controls.Find(name, True)(0), {New MouseEventArgs(MouseButtons.None, 0, 2, 2, 0)})
    End Sub

    ''' <summary>The host's Choose Hotkey dialog: the key pressed (through its ProcessCmdKey), then OK.</summary>
    Private Shared Function PressKey(ByVal key As Keys) As Action(Of Form)
        Return Sub(dialog)
                   ' Sends the key combination to the dialog's ProcessCmdKey with an empty
                   ' Message, then presses OK.
                   dialog.GetType().GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {New Message(), key})
                   Press("OK")(dialog)
               End Sub
    End Function

    Private Shared Function Page(ByVal options As Form) As ElnetoInterfaceEngine.IModulePropAPI
        ' The page is the first control directly on the dialog that implements IModulePropAPI.
        Return options.Controls.OfType(Of ElnetoInterfaceEngine.IModulePropAPI)().First()
    End Function

    ''' <summary>NameSpace.PickFolder's list: selects the folder of that path, then OK.</summary>
    Private Shared Function PickFolder(ByVal path As String) As Action(Of Form)
        Return Sub(list)
                   ' The list's items are path strings, so assigning the path selects its entry.
                   list.Controls.OfType(Of ListBox)().First().SelectedItem = path
                   Press("OK")(list)
               End Sub
    End Function

    Private Shared Iterator Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Depth-first, each node before its children, so Checked lists folders in tree order.
        For Each node As TreeNode In nodes
            Yield node
            For Each inner As TreeNode In AllNodes(node.Nodes) : Yield inner : Next
        Next
    End Function

    Private Shared Function Tree(ByVal picker As Form) As TreeView
        Return picker.Controls.OfType(Of TreeView)().First()
    End Function

    ''' <summary>The folder-tree picker: the folders it shows checked.</summary>
    Private Shared Function Checked(ByVal picker As Form) As String
        ' Returns an empty string when no node is checked, as with the scan multi picker at first.
        Return String.Join(";", AllNodes(Tree(picker).Nodes).Where(Function(n) n.Checked).Select(Function(n) n.Text))
    End Function

    ''' <summary>The folder-tree picker: checks (or, single, selects) these folders, then OK.</summary>
    Private Shared Function Pick(ByVal ParamArray names As String()) As Action(Of Form)
        Return Sub(picker)
                   ' Matching nodes are gathered into a list before any is changed. A picker with
                   ' check boxes gets each match checked; otherwise each match in turn becomes the
                   ' selected node, so the last one wins.
                   For Each node As TreeNode In AllNodes(Tree(picker).Nodes).Where(Function(n) names.Contains(n.Text)).ToList()
                       If Tree(picker).CheckBoxes Then node.Checked = True Else Tree(picker).SelectedNode = node
                   Next
                   Press("OK")(picker)
               End Sub
    End Function
End Class

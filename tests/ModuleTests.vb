' The module's jobs, driven through the example host as a user would drive them.
Imports C1.Win.C1FlexGrid.Classic
Imports ElnetoShared

Public Class ModuleTests
    Inherits HostTest

    ''' <summary>What each summary dialog (frmResults) showed, as "N added, M existed".</summary>
    Private ReadOnly Summaries As New List(Of String)

    ''' <summary>Reads the summary dialog's counts into Summaries and presses its OK; closes any other dialog.</summary>
    Private Function Summary() As Action(Of Form)
        ' Summaries collects across every Run in one test, so an assertion sees the summaries of
        ' all earlier runs in order, one entry per summary dialog answered.
        Return Sub(form)
                   If form.Controls.Find("lblAddedCount", True).Length = 0 Then form.Close() : Return
                   Summaries.Add(FieldText(form, "lblAddedCount") & " added, " & FieldText(form, "lblExistsCount") & " existed")
                   Press("OK")(form)
               End Sub
    End Function

    ''' <summary>
    ''' Compares each control's window by reference to the explorer or inspector object, so only
    ''' controls the engine made for that window are listed. Each entry is kind, id and caption; a
    ''' lone explorer button with id 1 reads "button 1 Add Email Address".
    ''' </summary>
    Private Function ModuleControls(ByVal window As Object) As List(Of String)
        Return Runner.Engine.Controls.Where(Function(c) c.Window Is window).Select(Function(c) If(c.IsMenu, "menu ", "button ") & c.Id & " " & c.Caption).ToList()
    End Function

    ''' <summary>
    ''' Turns each registered hotkey into its display text, so a stored Control Or F6 reads back as
    ''' Ctrl+F6.
    ''' </summary>
    Private Function HotkeyNames() As List(Of String)
        Return Runner.Engine.Hotkeys.Select(Function(h) YSUtil_GetHotkeyDisplayText(h.Value)).ToList()
    End Function

    Private Shared ReadOnly Property LogFile As String
        Get
            ' QuitLogsTheStopAndDropsTheHooks searches only what is appended after the length it
            ' records, so older runs logged in this file do not affect it.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Elneto", "AddEmailAddress.log")
        End Get
    End Property

    Private Function Subjects(ByVal path As String) As List(Of String)
        ' Outlook item collections are 1-based, hence the range from 1 to Count; subjects come
        ' back in the folder's item order.
        Dim items As Outlook.Items = Folder(path).Items
        Return Enumerable.Range(1, items.Count).Select(Function(i) CStr(items(i).Subject)).ToList()
    End Function

    ''' <summary>
    ''' Writes the folder's ids under prefix+EntryId+slot and prefix+StoreId+slot; slot stays empty
    ''' for the single contacts folder and is a list index such as 1 for exclusion entries.
    ''' </summary>
    Private Sub UseFolderSetting(ByVal prefix As String, ByVal folder As Outlook.MAPIFolder, Optional ByVal slot As String = "")
        SetSetting(prefix & "EntryId" & slot, folder.EntryID)
        SetSetting(prefix & "StoreId" & slot, folder.StoreID)
    End Sub

    <Fact>
    Public Sub StartupWritesFirstRunSettingsAddsTheExplorerButtonAndStoresTheContactsFolder()
        ' Each first-run setting is compared with the value a fresh profile should get; the folder
        ' ids must match the live Contacts folder. With EnableHotkey 0, no hotkey is registered
        ' even though F2 is stored.
        Dim contacts As Outlook.MAPIFolder = Folder("Contacts")
        For Each pair As String() In {({"EnableOnReply", "1"}), ({"EnableOnSend", "1"}), ({"EnableInspectorButton", "1"}),
                                       ({"EnableExplorerButton", "1"}), ({"EnableHotkey", "0"}), ({"HotkeyKeystroke", CStr(CInt(Keys.F2))}),
                                       ({"Individual", "1"}), ({"DisplayBeforeSaving", "0"}), ({"ExclusionFolderCount", "0"}), ({"AddInId", "1"}),
                                       ({"AddEmailAddressFolderEntryId", contacts.EntryID}), ({"AddEmailAddressFolderStoreId", contacts.StoreID}),
                                       ({"AddEmailAddressFolderName", "Contacts"}), ({"AddEmailAddressFolderFullPath", "\\Personal Folders\Contacts"})}
            Assert.Equal(pair(1), Setting(pair(0)))
        Next
        Assert.Equal({"button 1 Add Email Address"}, ModuleControls(Runner.Explorer))
        Assert.Empty(Runner.Engine.Hotkeys)
    End Sub

    <Fact>
    Public Sub ANewStartKeepsTheSettingsAlreadyStored()
        ' Stored values are changed while the first engine runs, and then that engine quits. The
        ' second start must read these values back rather than write first-run defaults over them.
        Run("folder Contacts\Clients | contacts")
        Dim clients As Outlook.MAPIFolder = Folder("Contacts\Clients")
        For Each key As String In {"EnableOnSend", "Individual", "EnableExplorerButton"}
            SetSetting(key, "0")
        Next
        SetSetting("EnableHotkey", "1")
        SetSetting("HotkeyKeystroke", "F6")
        SetSetting("AddEmailAddressFolderName", "Clients")
        UseFolderSetting("AddEmailAddressFolder", clients)
        Run("quit")
        ' A fresh engine over a new Outlook application runs the startup path again against the
        ' stored settings.
        Dim again As New Host.CommandRunner(New Host.Engine(New Outlook.Application), False)
        again.Start()
        Try
            For Each key As String In {"EnableOnSend", "Individual", "EnableExplorerButton"}
                Assert.Equal("0", Setting(key))
            Next
            Assert.Equal("Clients", Setting("AddEmailAddressFolderName"))
            Assert.Equal(clients.EntryID, Setting("AddEmailAddressFolderEntryId"))
            ' EnableExplorerButton 0: no button; EnableHotkey 1: the stored key is registered.
            Assert.Empty(again.Engine.Controls)
            Assert.Equal({"F6"}, again.Engine.Hotkeys.Select(Function(h) YSUtil_GetHotkeyDisplayText(h.Value)))
        Finally
            ' Quitting in Finally ends the second engine even when an assertion above fails.
            again.Execute("quit")
        End Try
    End Sub

    <Fact>
    Public Sub ExplorerButtonAddsSendersAndRecipientsOfTheSelectedMails()
        ' The first mail gives a new sender, a known recipient, a new recipient and one recipient
        ' with no address. The second mail repeats the sender and one recipient of the first.
        Run({"category Clients",
             "contact Contacts | name: Bob Known | email: bob@known.org",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Known <bob@known.org>; Carol Jones <carol@y.org>; Dan Doe | subject: one | categories: Clients",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Carol Jones <carol@y.org> | subject: two",
             "select 1, 2"})
        Run("button", Summary())
        ' Dan Doe has no address, so he is not added (and does not take Carol's).
        Assert.Equal({"Bob Known <bob@known.org>", "Ann Smith <ann@x.org> [Clients]", "Carol Jones <carol@y.org> [Clients]"}, Contacts())
        ' One summary covers the whole selection. The first mail gives 2 new and 1 existing; both
        ' addresses of the second mail then exist, giving 2 added and 3 existed. Both new contacts
        ' carry the first mail's category.
        Assert.Equal({"2 added, 3 existed"}, Summaries)
    End Sub

    <Fact>
    Public Sub HotkeyAddsLikeTheButtonWarnsOnNothingToAddAndTakesOnlyRecipientsInSentItems()
        SetSetting("EnableHotkey", "1")
        ' RefreshHotkey follows the setting so that the module registers the stored F2 before any
        ' key is sent.
        Runner.Engine.YSSendMessageToModule("AddEmailAddress", "RefreshHotkey")
        ' F2 is pressed with an empty Inbox and again after the only mail is deselected; each
        ' press must show only the no-selection warning and add nothing.
        Dim empty As Answers = Run("key F2")
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | subject: one", "select"})
        Dim unselected As Answers = Run("key F2")
        Assert.Empty(Contacts())
        Dim message67 As String = "No email is selected. Select one or more emails and try again."
        Assert.Contains(message67, empty.Text)
        Assert.Contains(message67, unselected.Text)

        ' In Sent Items only recipients count, so the own sender address is not added and the
        ' summary reads 1 added.
        Run({"mail Sent Items | from: Me Myself <me@x.org> | to: Dora Diaz <dora@z.org> | subject: sent", "goto Sent Items", "select 1"})
        Run("key F2", Summary())
        Assert.Equal({"Dora Diaz <dora@z.org>"}, Contacts())
        ' An inspector in front: the hotkey works as its button, Sent Items again by recipients only.
        Run({"mail Sent Items | from: Me Myself <me@x.org> | to: Eve Egan <eve@z.org> | subject: sent 2", "open 2"})
        Run("key F2", Summary())
        Assert.Equal({"Dora Diaz <dora@z.org>", "Eve Egan <eve@z.org>"}, Contacts())
        ' Each F2 press produced its own summary, one new recipient each time.
        Assert.Equal({"1 added, 0 existed", "1 added, 0 existed"}, Summaries)
    End Sub

    <Fact>
    Public Sub InspectorOpenAddsButtonAndMenuAndSubscribesToItemSend()
        Run("mail Inbox | from: Ann Smith <ann@x.org> | subject: one")
        ' Opening an inspector adds a button and a menu entry on it, numbered 2 after the
        ' explorer's button 1, and hooks the item's send.
        Dim opened As Answers = Run("open 1")
        Assert.Equal({"button 2 Add Email Address", "menu 2 Add Email Address"}, ModuleControls(App.ActiveInspector()))
        Assert.Contains("AddEmailAddress subscribed to ItemSend", opened.Text)
    End Sub

    <Fact>
    Public Sub InspectorButtonAndMenuAddTheItemsAddressesAndAClosingInspectorCleansDrafts()
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org> | subject: one", "open 1"})
        ' The inspector's button takes both sender and recipient of the open item.
        Run("button", Summary())
        Assert.Equal({"Ann Smith <ann@x.org>", "Bob Stone <bob@y.org>"}, Contacts())

        ' Two drafts exist beforehand. The new compose window shares its subject with one of them
        ' and is the item the menu acts on.
        Run({"mail Drafts | subject: Hello", "mail Drafts | subject: Other", "new | to: Dana White <dana@z.org> | subject: Hello"})
        Run("menu", Summary())
        Assert.Equal({"Ann Smith <ann@x.org>", "Bob Stone <bob@y.org>", "Dana White <dana@z.org>"}, Contacts())
        Assert.Equal({"2 added, 0 existed", "1 added, 0 existed"}, Summaries)
        ' Both drafts are still present while the compose window is open.
        Assert.Equal({"Hello", "Other"}, Subjects("Drafts"))
        Dim closed As Answers = Run("close")
        ' Closing deletes only the drafts whose subject matches the closed item, here 1 of the 2.
        Assert.Contains("deleted 1 item(s) ""Hello"" from \\Personal Folders\Drafts", closed.Text)
        Assert.Equal({"Other"}, Subjects("Drafts"))
    End Sub

    <Fact>
    Public Sub ItemSendAddsTheRecipientsOnlyWithEnableOnSend()
        ' With EnableOnSend 0 the send adds no one. After it is set to 1, both recipients of the
        ' next send are added, and no dialog is shown for it.
        SetSetting("EnableOnSend", "0")
        Run({"new | to: Ann Smith <ann@x.org> | subject: off", "send"})
        Assert.Empty(Contacts())
        SetSetting("EnableOnSend", "1")
        Dim sent As Answers = Run({"new | to: Bob Stone <bob@y.org>; Carl Ruiz <carl@z.org> | subject: on", "send"})
        Assert.Equal({"Bob Stone <bob@y.org>", "Carl Ruiz <carl@z.org>"}, Contacts())
        Assert.Empty(sent.Seen)
    End Sub

    <Fact>
    Public Sub ReplyAndReplyAllAreAddedOnSendWithEnableOnReplyButForwardIsNot()
        ' EnableOnSend stays 0 throughout, so every contact added below comes from the reply hook
        ' rather than the send hook.
        SetSetting("EnableOnSend", "0")
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Gus Gray <gus@g.org> | subject: one",
             "mail Inbox | from: Carl Ruiz <carl@z.org> | to: Dora Diaz <dora@z.org> | subject: two",
             "open 1", "reply", "send"})
        ' A reply is addressed only to the original sender, so it adds one contact; Reply All then
        ' adds the original To recipient as well.
        Assert.Equal({"Ann Smith <ann@x.org>"}, Contacts())
        Run({"replyall", "send"})
        Assert.Equal({"Ann Smith <ann@x.org>", "Gus Gray <gus@g.org>"}, Contacts())

        Run("forward")
        ' The forward gets a recipient added directly on its item and is not added. The reply sent
        ' while EnableOnReply is 0 is not added either, so the list stays at two.
        App.ActiveInspector().CurrentItem.Recipients.Add("Fred Fox <fred@f.org>")
        Run("send")
        SetSetting("EnableOnReply", "0")
        Run({"reply", "send"})
        Assert.Equal({"Ann Smith <ann@x.org>", "Gus Gray <gus@g.org>"}, Contacts())

        ' Reply All on the explorer's selection: the selection hooked the item.
        SetSetting("EnableOnReply", "1")
        ' Selecting the second mail is enough for its Reply All to add both its sender and its
        ' recipient.
        Run({"goto Inbox", "select 2", "replyall", "send"})
        Assert.Equal({"Ann Smith <ann@x.org>", "Gus Gray <gus@g.org>", "Carl Ruiz <carl@z.org>", "Dora Diaz <dora@z.org>"}, Contacts())
    End Sub

    <Fact>
    Public Sub IndividualZeroSavesTheCheckedRowsOfTheAddContactsDialog()
        ' With Individual 0 the addresses go to a grid dialog instead of being added one by one.
        ' Cancelling that dialog still brings a summary, recorded as 0 added and 0 existed.
        SetSetting("Individual", "0")
        Run({"category Clients", "category Suppliers",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org>; Carl Ruiz <carl@z.org> | subject: one | categories: Clients",
             "select 1"})
        Run("button", Press("Cancel"), Summary())
        Assert.Empty(Contacts())

        Dim shown As New List(Of String)
        Dim choose As Action(Of Form) =
            Sub(form)
                ' Row 0 is the header, so data rows start at 1. Columns 1 to 3 hold category, name
                ' and address, and column 0 holds the check state.
                Dim grid As C1FlexGridClassic = form.Controls.Find("grdAddContacts", True)(0)
                For r As Integer = 1 To grid.Rows - 1
                    Dim row As Integer = r
                    shown.Add(String.Join("|", Enumerable.Range(1, 3).Select(Function(c) grid.get_TextMatrix(row, c))))
                Next
                ' Rows 1 and 3 stay checked, row 2 is unchecked, and row 3 gets another category.
                ' Only two contacts are saved, and the third row's contact takes the category
                ' typed here.
                grid.set_TextMatrix(1, 0, "True")
                grid.set_TextMatrix(2, 0, "False")
                grid.set_TextMatrix(3, 0, "True")
                grid.set_TextMatrix(3, 1, "Suppliers")
                Press("OK")(form)
            End Sub
        ' Summaries gains just one entry from this run, the count for the two checked rows.
        Run("button", choose, Summary(), Summary(), Summary())
        Assert.Equal({"Clients|Ann Smith|ann@x.org", "Clients|Bob Stone|bob@y.org", "Clients|Carl Ruiz|carl@z.org"}, shown)
        Assert.Equal({"Ann Smith <ann@x.org> [Clients]", "Carl Ruiz <carl@z.org> [Suppliers]"}, Contacts())
        Assert.Equal({"0 added, 0 existed", "2 added, 0 existed"}, Summaries)
    End Sub

    <Fact>
    Public Sub DisplayBeforeSavingShowsEachNewContactAndSavesOnlyWhatIsSaved()
        SetSetting("DisplayBeforeSaving", "1")
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org> | subject: one", "select 1"})
        ' With DisplayBeforeSaving 1 each new contact opens in its own contact window. The first
        ' is saved and the second closed, so two dialogs are seen and only the first contact is
        ' stored.
        Dim shown As Answers = Run("button", Press("Save"), Press("Close"))
        Assert.Equal({"Ann Smith <ann@x.org>"}, Contacts())
        Assert.Equal(2, shown.Seen.Count)
        Assert.StartsWith("dialog ""Ann Smith - Contact""", shown.Seen(0))
        Assert.StartsWith("dialog ""Bob Stone - Contact""", shown.Seen(1))
    End Sub

    <Fact>
    Public Sub IndividualZeroWithDisplayBeforeSavingOpensTheAddContactsDialogModeless()
        SetSetting("Individual", "0")
        SetSetting("DisplayBeforeSaving", "1")
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org>; Carl Ruiz <carl@z.org> | subject: one", "select 1"})
        ' A modeless dialog lets Run return with no dialog seen; the form is then found as the
        ' only visible open form.
        Assert.Empty(Run("button").Seen)
        Dim form As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Visible)
        Assert.False(form.Modal)
        ' With row 2 unchecked, OK opens contact windows for rows 1 and 3 only.
        CType(form.Controls.Find("grdAddContacts", True)(0), C1FlexGridClassic).set_TextMatrix(2, 0, "False")
        Dim shown As New Answers({Press("Save"), Press("Close")})
        ' OK is pressed outside Run, so this Answers scope answers the contact windows it opens:
        ' Save for the first, Close for the second.
        Using shown
            Press("OK")(form)
        End Using
        Assert.Equal({"Ann Smith <ann@x.org>"}, Contacts())
        Assert.Equal(2, shown.Seen.Count)
        Assert.StartsWith("dialog ""Ann Smith - Contact""", shown.Seen(0))
        Assert.StartsWith("dialog ""Carl Ruiz - Contact""", shown.Seen(1))
        ' After OK the modeless dialog is hidden rather than left on screen.
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub CategoriesFollowCopyCategoriesThenDefaultCategory()
        Run({"category Clients", "category Suppliers",
             "mail Inbox | from: Ann Smith <ann@x.org> | subject: one | categories: Clients",
             "mail Inbox | from: Bob Stone <bob@y.org> | subject: two",
             "mail Inbox | from: Carl Ruiz <carl@z.org> | subject: three | categories: Clients"})
        ' With CopyCategories 0 and no DefaultCategory, the first contact gets no category. Once
        ' DefaultCategory is set, the second contact gets it.
        SetSetting("CopyCategories", "0")
        Run({"select 1", "button"})
        SetSetting("DefaultCategory", "Suppliers")
        Run({"select 2", "button"})
        ' The item's categories replace DefaultCategory in ProcessEmail, but AddContact sets
        ' DefaultCategory after copying, so it wins.
        SetSetting("CopyCategories", "1")
        Run({"select 3", "button"})
        Assert.Equal({"Ann Smith <ann@x.org>", "Bob Stone <bob@y.org> [Suppliers]", "Carl Ruiz <carl@z.org> [Suppliers]"}, Contacts())
    End Sub

    <Fact>
    Public Sub ExistingContactsAreFoundByAnyAddressOrNameAndInTheExclusionFolders()
        ' One contact holds three addresses in mixed case. One sits in a subfolder that will be
        ' listed for exclusion, and one in a subfolder that is not listed.
        Run({"folder Contacts\Clients | contacts", "folder Contacts\Other | contacts",
             "contact Contacts | name: Ann Smith | email: ann1@x.org; ANN2@X.ORG; ann3@x.org",
             "contact Contacts\Clients | name: Carl Ruiz | email: carl@z.org",
             "contact Contacts\Other | name: Olga Ortiz | email: olga@o.org"})
        ' This contact has a name and FileAs but no address, so it can only match by name.
        Dim jo As Outlook.ContactItem = Folder("Contacts").Items.Add(Outlook.OlItemType.olContactItem)
        jo.FullName = "Jo Smith" : jo.FileAs = "Smith, Jo" : jo.Save()
        ' Slot 0 empty: skipped, slot 1 still read (its wrong store id retried without it).
        ' Contacts\Other is not listed.
        SetSetting("ExclusionFolderCount", "2")
        SetSetting("ExclusionFolderEntryId0", "")
        SetSetting("ExclusionFolderEntryId1", Folder("Contacts\Clients").EntryID)
        SetSetting("ExclusionFolderStoreId1", "another store")
        ' Of the seven addresses, three match the multi-address contact regardless of case, and
        ' two match by full name or FileAs regardless of case. One is found in the listed
        ' exclusion folder. Only the address whose contact sits in the unlisted folder is added: 1
        ' added, 6 existed.
        Run({"mail Inbox | from: Someone Else <Ann1@X.org> | to: Any Name <ann2@x.org>; Other Name <ann3@X.ORG>; ANN SMITH <new1@x.org>; smith, jo <new2@x.org>; Carl R <carl@z.org>; Olga Ortiz <olga@o.org> | subject: one",
             "select 1"})
        Run("button", Summary())
        Assert.Equal({"1 added, 6 existed"}, Summaries)
        ' Contacts reads the Contacts folder itself, so the contact in the exclusion subfolder is
        ' absent and the name-only contact shows an empty address.
        Assert.Equal({"Ann Smith <ann1@x.org>", "Jo Smith <>", "Olga Ortiz <olga@o.org>"}, Contacts())

        ' A count that is no number: ContactExists shows the error and the address counts as new.
        SetSetting("ExclusionFolderCount", "x")
        Run({"mail Inbox | from: Fay Fox <fay@f.org> | subject: two", "select 2"})
        ' The error dialog comes first and is answered with OK; the summary follows it.
        Dim broken As Answers = Run("button", Press("OK"), Summary())
        Assert.Contains("LastLineNumber: 18", broken.Seen(0))
        Assert.Equal({"1 added, 6 existed", "1 added, 0 existed"}, Summaries)
        Assert.Equal("Fay Fox <fay@f.org>", Contacts().Last())
    End Sub

    <Fact>
    Public Sub AContactsFolderHoldingMailWarnsAndCountsTheAddressesAsExisting()
        ' With the store folder set to the Inbox, the warning is the first dialog seen. Both
        ' addresses then count as existing, and nothing is added.
        UseFolderSetting("AddEmailAddressFolder", Folder("Inbox"))
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org> | subject: one", "select 1"})
        Dim shown As Answers = Run("button", Summary(), Summary(), Summary())
        Assert.Empty(Contacts())
        Assert.Equal({"0 added, 2 existed"}, Summaries)
        Assert.Contains("The folder chosen to store new contacts does not hold contacts." & vbCrLf & "Choose a contacts folder in the Add Email Address options.", shown.Seen(0))
    End Sub

    <Fact>
    Public Sub RefreshMessagesRedoTheHotkeyAndTheButtons()
        ' The message call returns a string, "noerror" on success.
        Dim send As Func(Of String, String) = Function(m) Runner.Engine.YSSendMessageToModule("AddEmailAddress", m)
        SetSetting("EnableHotkey", "1")
        SetSetting("HotkeyKeystroke", "F5")
        Assert.Equal("noerror", send("RefreshHotkey"))
        Assert.Equal({"F5"}, HotkeyNames())
        ' OldKeystroke names the key to drop before the new one is registered; here F5 gives way
        ' to Control Or F6, shown as Ctrl+F6.
        SetSetting("OldKeystroke", "F5") : SetSetting("HotkeyKeystroke", CStr(CInt(Keys.Control Or Keys.F6)))
        send("RefreshHotkey")
        Assert.Equal({"Ctrl+F6"}, HotkeyNames())
        ' With EnableHotkey 0 the refresh leaves no hotkey at all.
        SetSetting("OldKeystroke", "Ctrl+F6") : SetSetting("EnableHotkey", "0")
        send("RefreshHotkey")
        Assert.Empty(HotkeyNames())

        ' RefreshExplorerButton alone removes and restores the explorer button, following
        ' EnableExplorerButton each time.
        SetSetting("EnableExplorerButton", "0")
        send("RefreshExplorerButton")
        Assert.Empty(ModuleControls(Runner.Explorer))
        SetSetting("EnableExplorerButton", "1")
        send("RefreshExplorerButton")
        Assert.Equal({"button 1 Add Email Address"}, ModuleControls(Runner.Explorer))

        Run({"mail Inbox | from: Ann Smith <ann@x.org> | subject: one", "open 1"})
        ' After RefreshInspectorButton on the open inspector, only its menu entry remains listed
        ' for that window.
        send("RefreshInspectorButton")
        Assert.Equal({"menu 2 Add Email Address"}, ModuleControls(App.ActiveInspector()))
    End Sub

    <Fact>
    Public Sub QuitLogsTheStopAndDropsTheHooks()
        Run({"mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org> | subject: one",
             "select 1", "open 1"})
        ' The log length is taken first so that only what quit appends is searched; a missing file
        ' counts as length 0.
        Dim logged As Long = If(IO.File.Exists(LogFile), New IO.FileInfo(LogFile).Length, 0)
        Run("quit")
        Dim stopping As String = IO.File.ReadAllText(LogFile).Substring(CInt(logged))
        Assert.Contains("Shutdown" & vbTab & "AddEmailAddress is stopping", stopping)

        ' A reply on the item hooked by the inspector and by the selection reaches the module no more.
        Dim replied As Answers = Run({"reply"})
        ' The reply made after quit brings neither a dialog nor a ProcessClick log entry.
        Assert.Empty(replied.Seen)
        Assert.DoesNotContain("ProcessClick", IO.File.ReadAllText(LogFile).Substring(CInt(logged)))
    End Sub

    <Fact>
    Public Sub CheckAndFixFolderFixesStaleIdsFindsMatchingOnesAndReportsAMissingPath()
        Dim contacts As Outlook.MAPIFolder = Folder("Contacts")
        Dim path As String = "\\Personal Folders\Contacts"
        ' The module class is created directly, outside the engine. CheckAndFixFolder is called
        ' with stale ids and a valid path, with current ids, and with a path that does not exist.
        Dim module1 As New AddEmailAddress.CAddEmailAddress()
        Dim stale As New ElnetoShared.CFolder With {.Name = "Contacts", .EntryId = "stale", .StoreId = "stale"}
        Dim fixedIt As Boolean, otherFixed As Boolean, fixedResult As Boolean, foundResult As Boolean, missingResult As Boolean = True
        Dim same As New ElnetoShared.CFolder With {.Name = "Contacts", .EntryId = contacts.EntryID, .StoreId = contacts.StoreID}
        ' No handlers are given; the scope only records the four messages, the missing path's
        ' message appearing twice.
        Using answers As New Answers(New Action(Of Form)() {})
            fixedResult = module1.CheckAndFixFolder(stale, fixedIt, path, App)
            foundResult = module1.CheckAndFixFolder(same, otherFixed, path, App)
            missingResult = module1.CheckAndFixFolder(New ElnetoShared.CFolder, otherFixed, "\\Personal Folders\Gone", App)
            Assert.Equal(4, answers.Seen.Count)
            Assert.Contains("Folder " & path & " fixed.", answers.Seen(0))
            Assert.Contains("Folder " & path & " found.", answers.Seen(1))
            Assert.Contains("Folder \\Personal Folders\Gone missing.", answers.Seen(2))
            Assert.Contains("Folder \\Personal Folders\Gone missing.", answers.Seen(3))
        End Using
        ' A folder found by path with stale ids returns False, sets the ByRef flag and gets the
        ' current ids written into the CFolder. Current ids return True without setting the flag.
        ' A missing path returns False and leaves the flag False.
        Assert.False(fixedResult)
        Assert.True(fixedIt)
        Assert.Equal({contacts.EntryID, contacts.StoreID}, {stale.EntryId, stale.StoreId})
        Assert.True(foundResult)
        Assert.False(missingResult)
        Assert.False(otherFixed)
    End Sub

    <Fact>
    Public Sub TheLicenceCheckKeepsADeliveredMailFromBeingAdded()
        ' The delivered mail lands in the Inbox, yet no contact is created and no ItemAdd appears
        ' in the run's output.
        Dim delivered As Answers = Run("deliver | from: Ann Smith <ann@x.org> | to: Bob Stone <bob@y.org> | subject: one")
        Assert.Equal(1, Folder("Inbox").Items.Count)
        Assert.Empty(Contacts())
        Assert.DoesNotContain("ItemAdd", delivered.Text)
    End Sub
End Class

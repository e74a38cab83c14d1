Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports ElnetoShared.CYSUtil

''' <summary>
''' The ProgId is the COM name under which this class is registered, so the host can create it by
''' that name through COM instead of by its .NET type.
''' </summary>
<System.Runtime.InteropServices.ProgId("CAddEmailAddress_NET.CAddEmailAddress")>
Public Class CAddEmailAddress
    Implements ElnetoInterfaceEngine.IModuleAPI

#Region "Constants"
    ''' <summary>
    ''' Serves three roles: its text "1" is the module Key, it is stored as the AddInId setting, and
    ''' it is the id given to the explorer button. Because it equals m_explorerButtonId, clicks on
    ''' that button arrive in YSButtonAction as the explorer id and run ExplorerButtonClick.
    ''' </summary>
    Private Const m_addInId As Integer = 1
    ''' <summary>
    ''' Language table filled in YSStartup and read through YSUtil_GetHelpForControl with numeric
    ''' text keys: "60" is compared with folder names as the Sent Items name, "61" is passed with
    ''' the inspector menu entry, and "67" is the message shown when nothing is selected.
    ''' </summary>
    Private m_langStrings As Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' The three message texts that YSSendMessage compares theMessage against, case-sensitive, to
    ''' decide which control to remove and re-add; any other text does nothing there.
    ''' </summary>
    Private Const m_msgRefreshHotkey As String = "RefreshHotkey"
    Private Const m_msgRefreshExplorerButton As String = "RefreshExplorerButton"
    Private Const m_msgRefreshInspectorButton As String = "RefreshInspectorButton"
    ''' <summary>
    ''' Button and menu ids compared in YSButtonAction and YSMenuAction. The explorer and inspector
    ''' ids start a contact run at once, while the two reply ids only set m_reply so the next
    ''' ItemSend can run the address check.
    ''' </summary>
    Private Const m_explorerButtonId As Integer = 1
    Private Const m_inspectorButtonId As Integer = 2
    Private Const m_replyButtonId As Integer = 3
    Private Const m_replyToAllButtonId As Integer = 4
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Host engine, stored by the first YSStartup and used for control registration, hotkeys,
    ''' folder lookup, Drafts deletion and olApp. Most methods use it without a check, so they
    ''' expect YSStartup to have run; YSShutdown sets it back to Nothing.
    ''' </summary>
    Private m_engine As ElnetoInterfaceEngine.IEngineAPI
    ''' <summary>
    ''' Localized Sent Items folder name from language entry "60", set in YSExplorerOpen. Both
    ''' button handlers compare it with the current folder's Name; a match switches ProcessEmail to
    ''' reading recipients only.
    ''' </summary>
    Private m_sentItemsFolderName As String

    ''' <summary>
    ''' True after a Reply or Reply All action routed through ProcessClick or the reply button ids.
    ''' YSItemEvent reads it together with EnableOnReply on ItemSend and then clears it on every
    ''' event it receives.
    ''' </summary>
    Private m_reply As Boolean
    Private m_entryId As String
    ''' <summary>
    ''' Set to "3" in YSExplorerOpen and passed unchanged to CContactInfo.ContactExists with every
    ''' address checked.
    ''' </summary>
    Private m_majorVersion As String
    ''' <summary>
    ''' The button handlers reset both counters to 0 after a run. ProcessEmail resets both before
    ''' each item's lookup.
    ''' </summary>
    Private m_addedNewCount As Integer
    Private m_addedExistsCount As Integer
    ''' <summary>
    ''' Subjects of items handled by the inspector button. Each YSInspectorClose hands every queued
    ''' subject to the engine for deletion from Drafts and removes it from the list. A new empty
    ''' list is created in every YSExplorerOpen.
    ''' </summary>
    Private m_listOfItemsToDelete As ObjectModel.Collection(Of Object)
    ''' <summary>
    ''' Entry id of the default Outbox, cached in YSExplorerOpen so ExplorerMapUnderlyingItem can
    ''' skip selections in the Outbox by comparing ids rather than localized names.
    ''' </summary>
    Private m_outboxFolderEntryId As String
    Private m_machineName As String
#End Region

#Region "Properties"
    ''' <summary>
    ''' Explorer whose SelectionChange is handled; the assignment in YSExplorerOpen is what hooks
    ''' the handler, and setting it to another explorer moves the hook.
    ''' </summary>
    Private WithEvents m_olExplorer As Microsoft.Office.Interop.Outlook.Explorer
    ''' <summary>
    ''' Holds the first selected item when it has this type, so its Reply, ReplyAll and Forward
    ''' events reach the explorer handlers. A selection change replaces only the field of the new
    ''' item's type; the other three keep their last item until shutdown.
    ''' </summary>
    Private WithEvents m_olExplorerMailItem As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olExplorerPostItem As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olExplorerMeetingItem As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olExplorerReportItem As Microsoft.Office.Interop.Outlook.ReportItem
    ''' <summary>
    ''' Pool of ten slots per item type for items open in inspectors. MapMailItem and its siblings
    ''' fill the lowest empty slot, the Send and Close handlers empty it, and each slot's Reply,
    ''' ReplyAll and Forward handlers pass the slot number to ProcessClick. When all ten slots of a
    ''' type are taken, a further open item of that type is not held and raises no events here.
    ''' </summary>
    Private WithEvents m_olMailItem1 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem2 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem3 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem4 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem5 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem6 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem7 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem8 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem9 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olMailItem10 As Microsoft.Office.Interop.Outlook.MailItem
    Private WithEvents m_olPostItem1 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem2 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem3 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem4 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem5 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem6 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem7 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem8 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem9 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olPostItem10 As Microsoft.Office.Interop.Outlook.PostItem
    Private WithEvents m_olMeetingItem1 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem2 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem3 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem4 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem5 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem6 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem7 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem8 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem9 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olMeetingItem10 As Microsoft.Office.Interop.Outlook.MeetingItem
    Private WithEvents m_olReportItem1 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem2 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem3 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem4 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem5 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem6 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem7 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem8 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem9 As Microsoft.Office.Interop.Outlook.ReportItem
    Private WithEvents m_olReportItem10 As Microsoft.Office.Interop.Outlook.ReportItem
#End Region

#Region "Events"
#Region "Class"
    ''' <summary>
    ''' Runs the same teardown as YSShutdown.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        IModuleAPI_YSShutdown()
    End Sub

#End Region
#End Region

    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer

#Region "IModuleAPI Implementation"

    ''' <summary>
    ''' Loads the language table, keeps the first engine it receives and records the add-in id as a
    ''' setting. Any error is shown in a box and cleared, and the function then returns 0, the
    ''' default Integer value.
    ''' </summary>
    Private Function IModuleAPI_YSStartup(ByRef Engine As Object) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSStartup
        On Error GoTo ErrHandler

        ' Loaded before the engine is stored; an error here jumps to the handler, so a failed load
        ' also leaves m_engine unset.
        YSUtil_LoadLanguageStrings(m_langStrings, "AddEmailAddress")

        ' Only the first engine is kept: a later call with a different engine does not replace it
        ' until YSShutdown has set m_engine back to Nothing.
        If m_engine Is Nothing Then
            m_engine = CType(Engine, ElnetoInterfaceEngine.IEngineAPI)
        End If

        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddInId", m_addInId)

        Exit Function

ErrHandler:
        ' The error box uses the module name and method as its title so users can report where
        ' startup failed; Err is cleared so the state does not reach the caller.
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.Startup")
        Err.Clear()
    End Function

#Region "IModuleAPI_YSShutdown"
    ''' <summary>
    ''' Releases MAPI state through the Redemption utilities object, logs, drops every item
    ''' reference held in WithEvents fields, which detaches their Reply, Forward, Send and Close
    ''' handlers, and finally clears the engine, language table and delete list. An error stops the
    ''' teardown at that step and shows a box, so the steps after it do not run.
    ''' </summary>
    Private Function IModuleAPI_YSShutdown() As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSShutdown
        Dim myCleanup As Redemption.MAPIUtils
        On Error GoTo ErrHandler
        ' Created late-bound by its COM name; the same Cleanup call also ends every ProcessEmail
        ' run.
        myCleanup = CreateObject("SSOutlook.SSMAPIUtils")
        myCleanup.Cleanup()
        myCleanup = Nothing
        WriteToLog("Shutdown", "AddEmailAddress is stopping")
        ' Explorer selection items are released first, then the forty inspector slots.
        ExplorerUnMapUnderlyingItems()
        UnMapUnderlyingItems()

        m_engine = Nothing
        m_langStrings = Nothing
        m_listOfItemsToDelete = Nothing
        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred shutting down.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.YSShutdown")
    End Function
#End Region

#Region "IModuleAPI_YSSendMessage"

    ''' <summary>
    ''' Handles refresh requests sent by the host: it removes and re-adds the hotkey or the explorer
    ''' button from the current settings, or removes the inspector button. The result is "noerror"
    ''' on every path, including after the error box, because it is assigned before any work and the
    ''' error path leaves it unchanged.
    ''' </summary>
    Private Function IModuleAPI_YSSendMessage(ByRef theMessage As String) As String Implements ElnetoInterfaceEngine.IModuleAPI.YSSendMessage
        Dim activeExplorer As Microsoft.Office.Interop.Outlook.Explorer
        Dim keyValue As String
        Dim theHotkey As HookLibrary.KeyStroke
        Dim enableHotkey As Integer
        Dim enableButtonExplorer As Integer

        On Error GoTo ErrHandler

        IModuleAPI_YSSendMessage = "noerror"

        If theMessage = m_msgRefreshHotkey Then
            'restore the old hokey
            keyValue = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "OldKeystroke", "F5")
            theHotkey = YSUtil_ConvertToHotkey(keyValue)

            ' The previous keystroke is removed before the new one is read, so turning the hotkey
            ' off leaves none registered.
            m_engine.YSRemoveHotkey(Me, theHotkey)

            'now add the new hokey
            theHotkey = Nothing

            ' Any nonzero value counts as enabled in the If below, because the Integer is tested
            ' directly as a condition under Option Strict Off.
            enableHotkey = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", "0"))

            If enableHotkey Then
                keyValue = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", CStr(Keys.F2))
                'convert the keystroke to a hotkey
                theHotkey = YSUtil_ConvertToHotkey(keyValue)
                m_engine.YSAddHotkey(Me, theHotkey)
            End If
        ElseIf theMessage = m_msgRefreshExplorerButton Then
            ' The explorer button is always removed first and only re-added when
            ' EnableExplorerButton is nonzero, so switching that setting to 0 removes the button.
            m_engine.YSRemoveButtonExplorer(Me, "Add Email Address")

            enableButtonExplorer = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableExplorerButton", "1"))
            If enableButtonExplorer Then
                activeExplorer = m_engine.olApp.ActiveExplorer
                ' Added to the current active explorer with m_addInId as its id, so its clicks
                ' come back through YSButtonAction as the explorer button id.
                m_engine.YSAddButtonExplorer(Me, m_addInId, 1086, "Add Email Address", False, activeExplorer, "", "")
                activeExplorer = Nothing
            End If
        ElseIf theMessage = m_msgRefreshInspectorButton Then
            ' Only removal happens here; inspector buttons are added again by YSInspectorOpen the
            ' next time an inspector opens with EnableInspectorButton set.
            m_engine.YSRemoveButtonInspector(Me, "Add Email Address")
        End If

        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.SendMessage")
    End Function
#End Region

#Region "IModuleAPI_YSExplorerOpen"

    ''' <summary>
    ''' Per-explorer setup. It resets the reply flag and the delete list, exits if Outlook has no
    ''' active explorer (the explorer is then not hooked and settings are not seeded), seeds
    ''' settings with EnsureSettings, registers the hotkey and explorer button, and caches the Sent
    ''' Items name and the Outbox id. If no target contacts folder is stored, the default Contacts
    ''' folder becomes the target, and for one licensed user name new Inbox items are subscribed for
    ''' processing.
    ''' </summary>
    Private Function IModuleAPI_YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerOpen
        m_reply = False
        m_majorVersion = "3"
        ' A fresh list on every explorer open, so subjects queued before it are dropped without
        ' being passed to the Drafts deletion.
        m_listOfItemsToDelete = New ObjectModel.Collection(Of Object)
        Dim activeExplorer As Outlook.Explorer
        activeExplorer = m_engine.olApp.ActiveExplorer
        If activeExplorer Is Nothing Then Exit Function
        ' Must run before AddHotkey and the button code because on a first run EnableHotkey and
        ' EnableExplorerButton are only written by EnsureSettings; it also runs before the folder
        ' check below, so a preset that sets the target folder makes that check skip.
        EnsureSettings()
        AddHotkey()
        ' Setting Nothing first unhooks SelectionChange from any earlier explorer; assigning the
        ' new one hooks it.
        m_olExplorer = Nothing
        m_olExplorer = explorer

        'make the button
        Dim enableButtonExplorer As Integer
        enableButtonExplorer = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableExplorerButton", "1"))
        ' Unlike YSSendMessage, only the exact value 1 enables the button here; another nonzero
        ' value leaves it off at explorer open.
        If enableButtonExplorer = 1 Then
            m_engine.YSAddButtonExplorer(Me, m_addInId, 1086, "Add Email Address", False,
                                         activeExplorer, "", "")
        End If

        ' The localized name is compared with folder Name in both button handlers; when the Sent
        ' Items folder has another name, they use the general key and read both sender and
        ' recipients.
        m_sentItemsFolderName = YSUtil_GetHelpForControl(m_langStrings, CStr(60))

        Dim myNamespace As Outlook.NameSpace
        Dim olOutbox As Outlook.MAPIFolder
        Dim userName As String
        ' The active explorer's session is used for both default-folder lookups below.
        myNamespace = activeExplorer.Session
        olOutbox = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox)
        ' Cached for ExplorerMapUnderlyingItem, which maps nothing while the Outbox is the current
        ' folder.
        m_outboxFolderEntryId = olOutbox.EntryID
        olOutbox = Nothing

        Dim theName As String
        ' An empty or blank stored folder name means no target contacts folder has been chosen.
        ' Entry id, store id, name and full path of the default Contacts folder are then saved
        ' together, so GetContactFolder can reopen it by id later.
        theName = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", "")
        If Trim(theName) = "" Then
            Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
            myFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            If myFolder IsNot Nothing Then
                SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", myFolder.EntryID)
                SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", myFolder.StoreID)
                SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", myFolder.Name)
                SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderFullPath", myFolder.FullFolderPath)
            End If
            myFolder = Nothing
        End If

        'AR30011
        userName = Me.User
        ' For this one licensed user name, new Inbox items are processed too: the ItemAdd
        ' subscription makes the engine call YSItemEvent, which passes such items to ProcessEmail
        ' with the ItemAdd key, reading the sender only.
        If userName = "Northwind Public Agency - NPA" Then
            Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
            myFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            ' The subscription names the Inbox by entry id and store id, the same pair the engine
            ' uses to open folders elsewhere.
            m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.ItemAdd, myFolder.EntryID, myFolder.StoreID)
            WriteToLog("YSExplorerOpen", "Mapping folder " & myFolder.FullFolderPath)
            myFolder = Nothing
        End If
        'AR30011

        myNamespace = Nothing

    End Function
    ''' <summary>
    ''' Writes first-run defaults once and applies per-user presets when the assembly version
    ''' changes. ExclusionFolderCount serves as the first-run marker, because the default "-1" is
    ''' only returned when the value was never written. The preset block needs a non-empty licensed
    ''' user name and a stored AddEmailAddressVersion that differs from Me.Version, so each preset
    ''' runs once per version and then overwrites values the user may have changed.
    ''' </summary>
    Private Sub EnsureSettings() 'AR31034
        Dim userName As String
        Dim exclusionFolderCount As Integer
        userName = Me.User
        Dim currentVersion As String
        Dim myVersion As String
        ' Example: a fresh profile returns "-1", so the eight defaults are written and the count
        ' becomes "0"; on later starts the count is 0 or more and none of these values are written
        ' again.
        exclusionFolderCount = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "-1"))
        If exclusionFolderCount = -1 Then
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", "1")
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", "1")
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableInspectorButton", "1")
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableExplorerButton", "1")
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", CStr(0))
            ' Stored as CStr(Keys.F2), the numeric key code "113", which YSUtil_ConvertToHotkey
            ' later turns back into a keystroke; the hotkey itself stays off by default.
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", CStr(Keys.F2))
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "Individual", "1")
            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DisplayBeforeSaving", "0")

            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "0") 'AR31034
        End If

        'AR38845
        If userName <> "" Then
            currentVersion = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressVersion", "")
            myVersion = Me.Version
            WriteToLog("EnsureDefaultSettings", "Comparing " & currentVersion & " to version " & myVersion)
            ' The new version is saved before any preset work, so a preset that fails part-way is
            ' not retried on the next start with the same version.
            If currentVersion = "" Or currentVersion <> myVersion Then
                SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressVersion", Me.Version)
                WriteToLog("EnsureDefaultSettings", "Set to reinitialize newer version")
                ' Preset for one licensed user name: automatic processing on reply and on send is
                ' turned off and categories are copied. When no target folder is stored, the
                ' default Contacts folder becomes both the target and the single exclusion folder.
                If userName = "Fabrikam Graphics Limited" Then
                    Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
                    Dim myNamespace As Microsoft.Office.Interop.Outlook.NameSpace
                    Dim theName As String
                    myNamespace = m_engine.olApp.GetNamespace("MAPI")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", "0")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", "0")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "CopyCategories", "1")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DefaultCategory", "")
                    theName = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", "")
                    If Trim(theName) = "" Then
                        myFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
                        If myFolder IsNot Nothing Then
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", myFolder.EntryID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", myFolder.StoreID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", myFolder.Name)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderFullPath", myFolder.FullFolderPath)

                            ' These exclusion keys have no index suffix, while the third preset
                            ' writes keys ending in 0, 1 and 2.
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "1")
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId", myFolder.EntryID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId", myFolder.StoreID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderName", myFolder.Name)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFullFolderPath", myFolder.FullFolderPath)
                        End If
                        myFolder = Nothing
                    End If
                    myNamespace = Nothing
                ElseIf userName = "Northwind Public Agency - NPA" Then
                    Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
                    Dim myNamespace As Microsoft.Office.Interop.Outlook.NameSpace
                    Dim theName As String
                    myNamespace = m_engine.olApp.GetNamespace("MAPI")

                    SaveSetting(YSUtil_GetAppTitle(), "ElnetoSoftware", "RibbonVisible", "False")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", "1")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", "1")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "CopyCategories", "1")
                    SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DefaultCategory", "")
                    theName = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", "")
                    If Trim(theName) = "" Then
                        myFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
                        If myFolder IsNot Nothing Then
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", myFolder.EntryID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", myFolder.StoreID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", myFolder.Name)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderFullPath", myFolder.FullFolderPath)

                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "1")
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId", myFolder.EntryID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId", myFolder.StoreID)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderName", myFolder.Name)
                            SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFullFolderPath", myFolder.FullFolderPath)
                        End If
                        myFolder = Nothing
                    End If
                    myNamespace = Nothing

                ElseIf userName = "Contoso Holdings Limited" Then
                    Dim checkPoint As Integer
                    Dim message As String
                    Dim myApp As Outlook.Application
                    Dim myNamespace As Outlook.NameSpace
                    Dim myRdoSession As Redemption.RDOSession
                    Dim publicBlacklistedFolder As Redemption.RDOFolder
                    Dim myContactsFolder As Outlook.MAPIFolder
                    Dim mySystemFolder As Redemption.RDOFolder
                    Dim publicBlacklistedFolderAsExchangeFolder As Redemption.RDOFolder2
                    Dim mySystemAsExchangeFolder As Redemption.RDOFolder2

                    Try
                        checkPoint = 2
                        WriteToLog("EnsureSettings", "Initializing for " & userName)
                        myApp = m_engine.olApp
                        myNamespace = myApp.GetNamespace("MAPI")
                        ' A Redemption RDO session created by its COM name and given Outlook's
                        ' MAPIOBJECT, so it works on the same logged-on session; it is used below
                        ' to walk the public folder store and to resolve folder paths.
                        myRdoSession = CreateObject("SSOutlook.SSRDOSession")
                        myRdoSession.MAPIOBJECT = myNamespace.MAPIOBJECT
                        checkPoint = 4

                        ' Here the shared RibbonVisible setting is set to "True", the opposite of
                        ' the second preset.
                        SaveSetting(YSUtil_GetAppTitle(), "ElnetoSoftware", "RibbonVisible", "True")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", "1")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", "1")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "CopyCategories", "0")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DefaultCategory", "")
                        checkPoint = 6
                        ' Index 0 is the default Contacts folder, written under keys ending in 0
                        ' before either public folder is looked up.
                        myContactsFolder = myNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
                        checkPoint = 8
                        WriteToLog("EnsureSettings", "Contacts folder found: " & myContactsFolder.FullFolderPath)
                        ' The count is raised to 2 and then 3 just before each further folder's
                        ' keys are written, so it follows how far the writing has gone.
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "1")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId0", myContactsFolder.EntryID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId0", myContactsFolder.StoreID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderName0", myContactsFolder.Name)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFullFolderPath0", myContactsFolder.FullFolderPath)
                        checkPoint = 10
                        ' First choice is the folder found by walking the public folder store; if
                        ' that yields Nothing, the path stored in PublicFolderPathWanted is
                        ' resolved instead, with a fixed path under the public folders tree as its
                        ' default.
                        publicBlacklistedFolder = WalkThePath(myRdoSession, False) 'AR31034
                        If publicBlacklistedFolder Is Nothing Then
                            checkPoint = 12
                            Dim thePublicBlackListedPath As String
                            thePublicBlackListedPath = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "PublicFolderPathWanted", "\\Public Folders\All Public Folders\Contoso Holdings Limited\Blacklisted Contacts")
                            WriteToLog("EnsureSettings", "Warning: Could Not find the Public Folder store, using PublicFolderPathWanted: " & thePublicBlackListedPath)
                            publicBlacklistedFolder = myRdoSession.GetFolderFromPath(thePublicBlackListedPath)
                        End If

                        ' Last fallback: after a box, the default Contacts folder stands in for
                        ' the missing public folder so the three exclusion entries can still be
                        ' written.
                        If publicBlacklistedFolder Is Nothing Then
                            YSUtil_MsgBox("Error occurred.  No CHL Blacklisted Contacts Folder found, using Contacts folder", MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
                            publicBlacklistedFolder = myContactsFolder
                            ' The RDOFolder2 view is used only to read FolderPath, both for the
                            ' log and for the full path saved under the index-1 keys.
                            publicBlacklistedFolderAsExchangeFolder = publicBlacklistedFolder
                        Else
                            checkPoint = 14
                            publicBlacklistedFolderAsExchangeFolder = publicBlacklistedFolder
                            WriteToLog("EnsureSettings", "Public 'CHL Blacklisted Contacts' Folder found: " & publicBlacklistedFolderAsExchangeFolder.FolderPath)
                        End If
                        checkPoint = 16
                        ' The same two-step lookup for the System folder: walk first, then the
                        ' SystemFolderPathWanted path setting.
                        mySystemFolder = WalkThePath(myRdoSession, True)
                        If mySystemFolder Is Nothing Then
                            checkPoint = 18
                            Dim theSystemPath As String
                            theSystemPath = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "SystemFolderPathWanted", "\\Public Folders\All Public Folders\System")
                            WriteToLog("EnsureSettings", "Warning: Could Not find the System Folder store, using SystemFolderPathWanted: " & theSystemPath)
                            mySystemFolder = myRdoSession.GetFolderFromPath(theSystemPath)
                        End If

                        If mySystemFolder Is Nothing Then
                            YSUtil_MsgBox("Error occurred.  No System Folder found, using Contacts folder", MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
                            mySystemFolder = myContactsFolder
                            mySystemAsExchangeFolder = mySystemFolder
                        Else
                            checkPoint = 14
                            mySystemAsExchangeFolder = mySystemFolder
                            WriteToLog("EnsureSettings", "Public 'System' Folder found: " & mySystemAsExchangeFolder.FolderPath)
                        End If

                        checkPoint = 20
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "2")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId1", publicBlacklistedFolder.EntryID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId1", publicBlacklistedFolder.StoreID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderName1", publicBlacklistedFolder.Name)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFullFolderPath1", publicBlacklistedFolderAsExchangeFolder.FolderPath)

                        checkPoint = 22
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderCount", "3")
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderEntryId2", mySystemFolder.EntryID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderStoreId2", mySystemFolder.StoreID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFolderName2", mySystemFolder.Name)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "ExclusionFullFolderPath2", mySystemAsExchangeFolder.FolderPath)

                        checkPoint = 24
                        ' The System folder becomes the target contacts folder for new addresses,
                        ' replacing any earlier choice once this step is reached.
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", mySystemFolder.EntryID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", mySystemFolder.StoreID)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderName", mySystemFolder.Name)
                        SaveSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderFullPath", mySystemAsExchangeFolder.FolderPath)

                    Catch ex As Exception
                        ' The message calls the checkPoint value a line, but it names the last
                        ' step reached; e.g. 8 means the Contacts folder was obtained but logging
                        ' it or writing its index-0 keys failed, and 20 means writing the index-1
                        ' entry failed.
                        message = "Error occurred at line " & CStr(checkPoint) & ".  Reason: " & ex.Message
                        YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
                    End Try
                End If
            End If
        End If
        'AR32001
        'AR38845
    End Sub

    ''' <summary>
    ''' Walks the Exchange public folder store through Redemption: the store, its IPM root, the
    ''' top-level public folders, then the folder named System. It returns System when
    ''' returnSystemFolderOnly is True, otherwise the top-level folder with the fixed
    ''' blacklisted-contacts name, or Nothing if Find returns none. Each missing level shows a box
    ''' with its checkPoint value and returns Nothing, so EnsureSettings falls back to its path
    ''' setting; the System folder must exist even when only the other folder is wanted.
    ''' </summary>
    Private Function WalkThePath(ByVal myRDOSession As Redemption.RDOSession, Optional returnSystemFolderOnly As Boolean = False) As Redemption.RDOFolder
        'AR31034
        Dim checkPoint As Integer = 0
        Dim Foundit As Redemption.RDOFolder = Nothing
        Dim rootPublicFoldersObject As Object
        Dim message As String
        On Error GoTo ErrHandler
        ' Preset to Nothing so the early Exit Function paths and the error path all return
        ' Nothing.
        WalkThePath = Nothing
        'Redemption's RDO session object allows access to more than just email stores. It allows you to walk any MAPI store.
        checkPoint = 10
        Dim myStores As Redemption.RDOStores
        Dim theExchangePublicFoldersStore As Redemption.RDOStore
        myStores = myRDOSession.Stores
        ' A Nothing result ends the walk with a box, leaving the path setting in EnsureSettings as
        ' the way to find the folder.
        theExchangePublicFoldersStore = myStores.FindExchangePublicFoldersStore()
        If theExchangePublicFoldersStore Is Nothing Then
            message = "Error occurred at line " & CStr(checkPoint) & ".  No Exchange Public Folder Store found"
            YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
            Exit Function
        End If

        'Once we have the root (IPM_SUBTREE) folder containing public folders we can take a look at the folder hierarchy
        checkPoint = 12
        Dim rootPublicFolders As Redemption.RDOFolder
        rootPublicFolders = theExchangePublicFoldersStore.IPMRootFolder
        If rootPublicFolders Is Nothing Then
            message = "Error occurred at line " & CStr(checkPoint) & ".  No Root Public Folder found"
            YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
            Exit Function
        End If
        ' Held as Object so FolderPath can be read late-bound for the log line.
        rootPublicFoldersObject = rootPublicFolders
        WriteToLog("EnsureSettings", "Public Folders found: " & rootPublicFoldersObject.FolderPath)
        checkPoint = 14
        Dim publicFolders As Redemption.RDOFolders

        'Let's list public folders
        publicFolders = rootPublicFolders.Folders
        If publicFolders Is Nothing Then
            message = "Error occurred at line " & CStr(checkPoint) & ".  No Public Folders found"
            YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
            Exit Function
        End If

        Dim mySystemFolder As Redemption.RDOFolder
        checkPoint = 16
        ' Find searches only the direct children of the IPM root, so both the System folder and
        ' the blacklisted-contacts folder have to sit at the top level of the public folders.
        mySystemFolder = publicFolders.Find("System")
        If mySystemFolder Is Nothing Then
            message = "Error occurred at line " & CStr(checkPoint) & ".  No System Folder found"
            YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.CHL")
            Exit Function
        End If
        Dim mySystemFolderObject As Object = mySystemFolder
        WriteToLog("EnsureSettings", "Public 'System' Folder found: " & mySystemFolderObject.FolderPath)
        checkPoint = 18
        If returnSystemFolderOnly Then Return mySystemFolder
        Foundit = publicFolders.Find("CHL Blacklisted Contacts")
        Return Foundit
ErrHandler:
        ' The error path leaves the result at the Nothing set on entry, so the caller takes its
        ' fallback path.
        message = "Error occurred at line " & CStr(checkPoint) & ".  Reason: " & Err.Description
        YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, "AddEmailAddress.EnsureSettings.WalkThePath")
    End Function
    ''' <summary>
    ''' Registers the configured hotkey with the engine when EnableHotkey is nonzero. YSExplorerOpen
    ''' and every qualifying YSInspectorOpen call it, so the engine receives one add request per
    ''' call; the result is always 0, the default.
    ''' </summary>
    Private Function AddHotkey() As Integer
        Dim enableHotkey As Integer
        enableHotkey = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", CStr(0)))
        If enableHotkey Then
            Dim keyValue As String
            Dim theHotkey As HookLibrary.KeyStroke
            keyValue = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", CStr(Keys.F2))
            theHotkey = YSUtil_ConvertToHotkey(keyValue)
            m_engine.YSAddHotkey(Me, theHotkey)
        End If
    End Function

    Private Function RemoveHotkey() As Integer
        m_engine.YSRemoveHotkey(Me, Nothing)
    End Function

#End Region

#Region "IModuleAPI_YSExplorerClose"
    ''' <summary>
    ''' Nothing is released when an explorer closes; the selection items stay held until another
    ''' selection maps over them or YSShutdown runs.
    ''' </summary>
    Private Function IModuleAPI_YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerClose
    End Function
#End Region

#Region "IModuleAPI_YSExplorerActivate"
    Private Function IModuleAPI_YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerActivate
    End Function
#End Region

#Region "IModuleAPI_YSExplorerDeactivate"
    Private Function IModuleAPI_YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSExplorerDeactivate
    End Function
#End Region

#Region "IModuleAPI_YSInspectorDeactivate"
    Private Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer
        'AR28111
    End Function
#End Region

#Region "IModuleAPI_YSInspectorOpen"
    ''' <summary>
    ''' Runs for mail, report, post and meeting items only. It maps the item into a free inspector
    ''' slot so its Reply and Forward events reach this class, registers the hotkey, adds the
    ''' inspector button and menu when EnableInspectorButton is nonzero, and subscribes to ItemSend
    ''' so YSItemEvent sees sends. Other item types get no controls, and an error before the
    ''' subscription skips it.
    ''' </summary>
    Private Function IModuleAPI_YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorOpen
        Dim showHotkey As Integer
        On Error GoTo ErrHandler

        ' OutlookTypeName is called once per comparison, so an item of another type costs four
        ' type-name lookups before it is skipped.
        If OutlookTypeName(inspector.CurrentItem) = "MailItem" Or OutlookTypeName(inspector.CurrentItem) = "ReportItem" Or OutlookTypeName(inspector.CurrentItem) = "PostItem" Or OutlookTypeName(inspector.CurrentItem) = "MeetingItem" Then
            MapUnderlyingItem(inspector)
            AddHotkey()
            Dim enableInspectorButton As Integer
            Dim keyValue As String

            ' Read as text and converted with CInt, so any nonzero value enables the button and
            ' menu below.
            enableInspectorButton = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableInspectorButton", CStr(1)))
            If enableInspectorButton Then
                ' The inspector button uses m_inspectorButtonId, so its clicks reach
                ' InspectorButtonClick through YSButtonAction.
                m_engine.YSAddButtonInspector(Me, m_inspectorButtonId, 1086, "Add Email Address", False, inspector, "", "")

                showHotkey = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", CStr(0)))
                If showHotkey Then
                    ' The menu carries the hotkey text only when the hotkey is enabled; otherwise
                    ' an empty keystroke text is passed.
                    keyValue = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", "")
                Else
                    keyValue = ""
                End If

                ' The menu entry shares the inspector button id, so YSMenuAction routes it to the
                ' same InspectorButtonClick.
                m_engine.YSAddMenuInspector(Me, m_inspectorButtonId, 1086, "Add Email Address", YSUtil_GetHelpForControl(m_langStrings, CStr(61)), inspector, keyValue, "", "")

            End If

            ' Subscribed on every qualifying inspector open, not once per session, with empty
            ' folder ids.
            m_engine.YSSubscribeToItemEvent(Me, ElnetoInterfaceEngine.EventSelectors.EventSelectorType.ItemSend, "", "")

        End If

        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.YSInspectorOpen")
    End Function
#End Region

#Region "IModuleAPI_YSInspectorClose"
    ''' <summary>
    ''' Drains m_listOfItemsToDelete on any inspector close, asking the engine to delete each queued
    ''' subject from Drafts. It walks from the last index down to 0 so RemoveAt never shifts an
    ''' entry not yet visited; with three entries it handles 2, 1 and then 0. On an error the loop
    ''' stops, the box names the stage (4 for the delete call, 6 for the removal) and the remaining
    ''' entries wait for the next close.
    ''' </summary>
    Private Function IModuleAPI_YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorClose
        On Error GoTo ErrHandler
        Dim myErrorHeader As Integer = 2

        Dim h As Integer
        ' The list is Nothing before the first YSExplorerOpen and after YSShutdown; the loop is
        ' then skipped.
        If m_listOfItemsToDelete IsNot Nothing Then
            For h = m_listOfItemsToDelete.Count - 1 To 0 Step -1
                myErrorHeader = 4
                m_engine.YSDeleteFromOutlookFolder(Outlook.OlDefaultFolders.olFolderDrafts, m_listOfItemsToDelete.Item(h))
                myErrorHeader = 6
                m_listOfItemsToDelete.RemoveAt(h)
            Next
        End If

        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred at line " & myErrorHeader & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.CloseInspector")
    End Function
#End Region

#Region "IModuleAPI_YSInspectorActivate"
    Private Function IModuleAPI_YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorActivate
    End Function
#End Region

#Region "IModuleAPI_YSInspectorDeactivate"
    Private Function IModuleAPI_YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSInspectorDeactivate
    End Function
#End Region

#Region "IModuleAPI_YSButtonAction"
    ''' <summary>
    ''' Routes engine button clicks by id. The explorer and inspector ids run the contact workflow
    ''' at once; the reply ids only set m_reply, which the next ItemSend reads. CancelDefault is
    ''' never assigned, so the caller's value is returned unchanged.
    ''' </summary>
    Private Function IModuleAPI_YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSButtonAction
        If buttonId = m_explorerButtonId Then
            ExplorerButtonClick()
        ElseIf buttonId = m_inspectorButtonId Then
            InspectorButtonClick()
        ElseIf buttonId = m_replyButtonId Then
            m_reply = True
        ElseIf buttonId = m_replyToAllButtonId Then
            m_reply = True
        End If
    End Function
#End Region

#Region "IModuleAPI_YSMenuAction"
    ''' <summary>
    ''' Same routing as YSButtonAction, for menu entries; the inspector menu registered in
    ''' YSInspectorOpen uses m_inspectorButtonId.
    ''' </summary>
    Private Function IModuleAPI_YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSMenuAction
        If menuId = m_explorerButtonId Then
            ExplorerButtonClick()
        ElseIf menuId = m_inspectorButtonId Then
            InspectorButtonClick()
        ElseIf menuId = m_replyButtonId Then
            m_reply = True
        ElseIf menuId = m_replyToAllButtonId Then
            m_reply = True
        End If
    End Function
#End Region

#Region "IModuleAPI_YSHotkeyAction"
    ''' <summary>
    ''' Picks the workflow from the window that has focus: an Explorer runs the selection path and
    ''' an Inspector the single-item path, while any other window does nothing.
    ''' </summary>
    Private Function IModuleAPI_YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSHotkeyAction

        If TypeOf m_engine.olApp.ActiveWindow Is Outlook.Explorer Then
            ExplorerButtonClick()
        ElseIf OutlookTypeName(m_engine.olApp.ActiveWindow) = "Inspector" Then
            InspectorButtonClick()
        End If
    End Function
#End Region

#Region "IModuleAPI_YSItemEvent"
    ''' <summary>
    ''' Handles the engine's ItemSend and ItemAdd events. On send, addresses are checked when
    ''' EnableOnSend is nonzero, or when EnableOnReply is nonzero and a reply action came before. It
    ''' returns -1 after normal handling and 0 after an error box; Cancel is never set here.
    ''' </summary>
    Private Function IModuleAPI_YSItemEvent(ByRef eventSelector As ElnetoInterfaceEngine.EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef itemParentEntryId As String, ByRef itemParentFolderId As String) As Integer Implements ElnetoInterfaceEngine.IModuleAPI.YSItemEvent
        On Error GoTo ErrHandler
        IModuleAPI_YSItemEvent = 0
        Dim enableOnReply As Integer
        Dim enableOn As Integer
        Dim success As Boolean
        Dim userName As String
        If eventSelector = ElnetoInterfaceEngine.EventSelectors.EventSelectorType.ItemSend Then
            ' Both settings default to "0" when missing, but EnsureSettings writes "1" for them on
            ' a first run.
            enableOnReply = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", "0"))
            enableOn = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", "0"))
            ' Integers and Booleans mix here, with True as -1: with EnableOnReply 1 and m_reply
            ' True, 1 And -1 gives 1 and the check runs even when EnableOnSend is 0; with m_reply
            ' False, (1 And 0) Or 0 gives 0 and it is skipped.
            If (enableOnReply And m_reply) Or enableOn Then
                WriteToLog("ItemSend", "Start checking addresses...")
                success = ProcessEmail("ItemSend", item)
                WriteToLog("ItemSend", "Done checking addresses...")
            End If
        End If
        ' Cleared on every event, including ItemAdd, so a reply flag only lasts until the next
        ' event the engine delivers, whatever its type.
        m_reply = False
        'AR30011
        userName = Me.User
        ' Inbox arrivals for this licensed user name, subscribed in YSExplorerOpen, are processed
        ' with the ItemAdd key, which reads the sender only.
        If userName = "Northwind Public Agency - NPA" Then
            If eventSelector = ElnetoInterfaceEngine.EventSelectors.EventSelectorType.ItemAdd Then
                success = ProcessEmail("ItemAdd", item)
            End If
        End If
        'AR30011
        Return -1
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.ItemSend")
    End Function
#End Region
#End Region

#Region "Properties IModuleAPI"
    Private ReadOnly Property IModuleAPI_Key() As String Implements ElnetoInterfaceEngine.IModuleAPI.Key
        Get
            IModuleAPI_Key = CStr(m_addInId)

        End Get
    End Property

    Private ReadOnly Property IModuleAPI_RegistryName() As String Implements ElnetoInterfaceEngine.IModuleAPI.RegistryName
        Get
            IModuleAPI_RegistryName = "AddEmailAddress"
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_FriendlyName() As String Implements ElnetoInterfaceEngine.IModuleAPI.FriendlyName
        Get
            IModuleAPI_FriendlyName = "Add Email Address"
        End Get
    End Property

    ''' <summary>
    ''' Licensed user name from the volume licenses. EnsureSettings, YSExplorerOpen and YSItemEvent
    ''' compare it with fixed names to switch on per-user behavior, and an empty name skips every
    ''' preset in EnsureSettings.
    ''' </summary>
    Private ReadOnly Property User() As String Implements ElnetoInterfaceEngine.IModuleAPI.User
        Get
            User = YSUtil_GetUserNameFromVolumeLicenses()
        End Get
    End Property

    ''' <summary>
    ''' Assembly version as text; EnsureSettings stores it so that presets run once per version.
    ''' </summary>
    Private ReadOnly Property Version() As String Implements ElnetoInterfaceEngine.IModuleAPI.Version
        Get
            'return the version number from Properties->Assembly Info
            Version = My.Application.Info.Version.ToString
        End Get
    End Property

#End Region

#Region "Other Routines"

#Region "WriteToLog"
    ''' <summary>
    ''' Each call creates a fresh CLog and saves one message under the module name, so nothing is
    ''' kept between log entries.
    ''' </summary>
    Private Sub WriteToLog(ByRef functionName As String, ByRef msg As String)
        Dim myLog As New ElnetoShared.CLog
        myLog.SaveMessage("AddEmailAddress", functionName, msg, False)
        myLog = Nothing
    End Sub
#End Region

#Region "ExplorerButtonClick"
    ''' <summary>
    ''' Runs the contact workflow on every selected MailItem in the active explorer and sums the
    ''' per-item counters. A folder with no items or an empty selection shows language entry "67"
    ''' instead. When the folder's name equals the Sent Items name, the SentItemsFolderExplorer key
    ''' makes ProcessEmail read recipients only; otherwise sender and recipients are read. It always
    ''' returns False, the default value.
    ''' </summary>
    Private Function ExplorerButtonClick() As Boolean  'AR31524
        Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim currentSelection As Outlook.Selection
        Dim i As Integer
        Dim activeExplorer As Outlook.Explorer
        Dim totalNew As Integer
        Dim totalExists As Integer
        Dim myItem As Object
        Dim theKey As String
        Dim sendResults As Boolean
        Dim displayBeforeSaving As Integer

        On Error GoTo ErrHandler
        activeExplorer = m_engine.olApp.ActiveExplorer
        ' The item count of the current folder is checked before the selection, and an empty
        ' folder gets the same message as an empty selection.
        If activeExplorer.CurrentFolder.Items.Count = 0 Then
            MsgBox(YSUtil_GetHelpForControl(m_langStrings, CStr(67)), MsgBoxStyle.MsgBoxSetForeground, "Add Email Address")
        Else
            currentSelection = activeExplorer.Selection
            If currentSelection.Count = 0 Then
                MsgBox(YSUtil_GetHelpForControl(m_langStrings, CStr(67)), MsgBoxStyle.MsgBoxSetForeground, "Add Email Address")
            Else
                theKey = "ExplorerButton"
                myFolder = activeExplorer.CurrentFolder
                If myFolder.Name = m_sentItemsFolderName Then
                    theKey = "SentItemsFolderExplorer"
                End If
                myFolder = Nothing

                totalNew = 0
                totalExists = 0
                ' Selection is 1-based, so the loop runs from 1 to Count; other item types in it
                ' are skipped without a count.
                For i = 1 To currentSelection.Count
                    myItem = currentSelection.Item(i)
                    If OutlookTypeName(myItem) = "MailItem" Then
                        ' Counters are added only for items whose run returned True; ProcessEmail
                        ' returns False only from its error path.
                        sendResults = ProcessEmail(theKey, myItem)
                        If sendResults Then
                            ' Example: two selected mails, the first with 2 new and 1 known
                            ' address and the second with 0 new and 2 known, give totalNew 2 and
                            ' totalExists 3.
                            totalNew = totalNew + m_addedNewCount
                            totalExists = totalExists + m_addedExistsCount
                        End If
                    End If
                    myItem = Nothing
                Next
                displayBeforeSaving = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DisplayBeforeSaving", "0"))
                ' The summary dialog appears only when DisplayBeforeSaving is 0; when it is
                ' nonzero, any contact form from ProcessEmail was shown modelessly and no summary
                ' follows.
                If displayBeforeSaving = 0 Then
                    Dim frmResult As New frmResults

                    frmResult.LangStrings = m_langStrings
                    frmResult.TotalExists = totalExists
                    frmResult.TotalAdded = totalNew
                    frmResult.ShowDialog()
                End If
            End If
            currentSelection = Nothing
            m_addedNewCount = 0 'AR31524
            m_addedExistsCount = 0 'AR31524
        End If
        Exit Function
ErrHandler:
        YSUtil_MsgBox("An error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.ExplorerButton")
    End Function
#End Region

#Region "InspectorButtonClick"
    ''' <summary>
    ''' Runs the workflow on the item in the active inspector when it is a MailItem or MeetingItem,
    ''' picks the Sent Items key from its parent folder's name, shows the summary when
    ''' DisplayBeforeSaving is 0 and queues the item's subject for the next YSInspectorClose. With
    ''' no active inspector or another item type, only the counters are reset.
    ''' </summary>
    Private Sub InspectorButtonClick()
        Dim activeInspector As Outlook.Inspector
        Dim totalAdded As Integer
        Dim totalExists As Integer
        On Error GoTo ErrHandler
        ' ActiveInspector is Nothing when no inspector window is open; the If below then skips all
        ' work.
        activeInspector = m_engine.olApp.ActiveInspector
        Dim theKey As String

        Dim myItem As Object

        Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim sendResults As Boolean

        If activeInspector IsNot Nothing Then
            myItem = activeInspector.CurrentItem

            If OutlookTypeName(myItem) = "MailItem" Or OutlookTypeName(myItem) = "MeetingItem" Then
                theKey = "InspectorButton"
                ' The item's Parent is read as a folder, and its Name is compared with the same
                ' localized Sent Items name as in the explorer path.
                myFolder = myItem.Parent
                If myFolder.Name = m_sentItemsFolderName Then
                    theKey = "SentItemsFolderInspector"
                End If
                myFolder = Nothing

                sendResults = ProcessEmail(theKey, myItem)
                Dim displayBeforeSaving As Integer

                ' The counters are copied only when ProcessEmail returned True; after its error
                ' path both totals stay 0.
                If sendResults Then
                    totalAdded = m_addedNewCount
                    totalExists = m_addedExistsCount
                End If

                displayBeforeSaving = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DisplayBeforeSaving", "0"))
                If displayBeforeSaving = 0 Then
                    Dim frmResult As New frmResults

                    frmResult.LangStrings = m_langStrings
                    frmResult.TotalExists = totalExists
                    frmResult.TotalAdded = totalAdded
                    frmResult.ShowDialog()
                End If

                ' Queued even when no new contact was added; YSInspectorClose later passes the
                ' subject to the Drafts deletion.
                m_listOfItemsToDelete.Add(myItem.Subject)
            End If
        End If
        myItem = Nothing
        activeInspector = Nothing
        m_addedNewCount = 0 'AR31524
        m_addedExistsCount = 0 'AR31524

        Exit Sub
ErrHandler:
        YSUtil_MsgBox("An error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.InspectorButton")
    End Sub
#End Region

#Region "ProcessEmail"
    ''' <summary>
    ''' Core workflow for one item. functionName selects which addresses are read: recipients only
    ''' for ItemSend and the two Sent Items keys, the sender only for ItemAdd, and sender plus
    ''' recipients for every other key. Each address is checked with ContactExists; known ones raise
    ''' m_addedExistsCount, unknown ones are queued and then added one by one with AddContact or
    ''' together through frmAddContacts, after which m_addedNewCount takes the shared added counter.
    ''' Returns True whenever the end is reached, found addresses or not.
    ''' </summary>
    Private Function ProcessEmail(ByRef functionName As String, ByRef olItem As Object) As Boolean
        On Error GoTo ErrHandler
        Dim emailFirstNames As ObjectModel.Collection(Of Object)
        Dim emailAddress As ObjectModel.Collection(Of Object)   'dataobjects
        Dim namesToBeAdded As ObjectModel.Collection(Of Object)
        Dim myFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim addressesToBeAdded As ObjectModel.Collection(Of Object)
        Dim shouldWeDisplayForm As Integer
        Dim categories As String
        Const itsATo As Boolean = True

        WriteToLog("ProcessEmail", "Entering with call from " & functionName)
        ' Callers only see this False when the error handler runs, since the normal path ends by
        ' setting True.
        ProcessEmail = False   'initialize
        Dim checkPoint As Integer = 8
        Dim success As Boolean
        ' Parallel collections: GetTo and GetFrom append a name and an address at the same
        ' position, and the loop below pairs them by index.
        emailFirstNames = New ObjectModel.Collection(Of Object)
        emailAddress = New ObjectModel.Collection(Of Object)
        checkPoint = 10
        'v4.1.16
        If functionName = "ItemSend" Or functionName = "SentItemsFolderExplorer" Or functionName = "SentItemsFolderInspector" Then
            ' When an item reports no recipients it is saved first and the count is not checked
            ' again; a failed save is ignored so the recipient lookup still runs.
            If olItem.Recipients.Count = 0 Then
                'This is odd.  I get a Recipient count of 0 (zero) in the ItemSend event
                On Error Resume Next
                olItem.Save()
                Err.Clear()
                On Error GoTo ErrHandler
            End If
            success = AddEmailAddressShared.AddEmailAddressRoutines.GetTo(olItem, emailFirstNames, emailAddress, itsATo) 'v4.1.41
        Else
            If functionName = "ItemAdd" Then 'v4.1.41
                success = AddEmailAddressShared.AddEmailAddressRoutines.GetFrom(olItem, emailFirstNames, emailAddress) 'v4.1.41
            Else 'v4.1.41
                success = AddEmailAddressShared.AddEmailAddressRoutines.GetFrom(olItem, emailFirstNames, emailAddress) 'v4.1.41
                ' GetTo is called even when GetFrom succeeded, and the result is True when either
                ' found addresses; e.g. False from GetFrom and True from GetTo gives True.
                success = AddEmailAddressShared.AddEmailAddressRoutines.GetTo(olItem, emailFirstNames, emailAddress, itsATo) Or success 'v4.1.41
            End If 'v4.1.41
        End If
        checkPoint = 12
        If success Then
            checkPoint = 14
            namesToBeAdded = New ObjectModel.Collection(Of Object)
            addressesToBeAdded = New ObjectModel.Collection(Of Object)
            Dim contactInfo As AddEmailAddress.AddEmailAddressShared.CContactInfo
            Dim i As Short
            checkPoint = 16
            contactInfo = New AddEmailAddress.AddEmailAddressShared.CContactInfo
            checkPoint = 17
            ' The target folder is looked up once per item, before the loop, and then given to the
            ' form or to every AddContact call.
            myFolder = GetContactFolder()
            ' Both counters are reset only when the address lookup succeeded. Otherwise they keep
            ' their previous values.
            m_addedExistsCount = 0 'AR31524
            m_addedNewCount = 0
            ' i is a Short, so the loop can cover at most 32767 positions; a larger count raises
            ' an overflow that ends in the error handler.
            For i = 0 To emailAddress.Count - 1
                checkPoint = 18
                ' Each lookup gets the Outlook application, one name, one address and
                ' m_majorVersion. Duplicate addresses from the same item are checked separately
                ' and can both be queued.
                If contactInfo.ContactExists(m_engine.olApp, emailFirstNames.Item(i), emailAddress.Item(i), m_majorVersion) Then
                    m_addedExistsCount = m_addedExistsCount + 1     'AR32860  'AR31524
                Else
                    checkPoint = 20
                    namesToBeAdded.Add(emailFirstNames.Item(i))  'The dataobjects!
                    checkPoint = 22
                    addressesToBeAdded.Add(emailAddress.Item(i))  'The dataobjects!
                End If
            Next
            ' When every address was already known, nothing is added, the shared counter is not
            ' touched and m_addedNewCount keeps the 0 set above.
            If namesToBeAdded.Count > 0 Then
                categories = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DefaultCategory", "")
                ' Categories come from the DefaultCategory setting unless the item has its own,
                ' which then win; e.g. an item in category "Clients" passes "Clients" even when
                ' the default is set.
                If olItem.Categories <> "" Then 'AR31034
                    categories = olItem.Categories
                End If
                checkPoint = 24
                ' The shared counter is reset before adding because it lives in the shared
                ' routines and would otherwise still hold the count of the previous item.
                AddEmailAddressShared.AddEmailAddressRoutines.m_addedCount = 0
                Dim singleContact As Integer
                singleContact = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "Individual", "1"))
                'AR27131
                If singleContact = 0 Then
                    Dim myContactForm As New frmAddContacts  'AddContacts
                    checkPoint = 25
                    myContactForm.OutlookApp = m_engine.olApp   'v4.1.31
                    checkPoint = 26
                    myContactForm.RecipientNames = namesToBeAdded
                    checkPoint = 28
                    myContactForm.RecipientAddresses = addressesToBeAdded
                    checkPoint = 30
                    myContactForm.ContactFolder = myFolder
                    checkPoint = 32
                    myContactForm.Categories = categories
                    checkPoint = 34
                    shouldWeDisplayForm = CInt(GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "DisplayBeforeSaving", "0"))
                    ' A nonzero DisplayBeforeSaving shows the form modelessly, and Show returns at
                    ' once, so the counter read after it only reflects adds made by then; 0 waits
                    ' for the modal form to close before reading it.
                    If shouldWeDisplayForm Then
                        myContactForm.Show()
                    Else
                        myContactForm.ShowDialog()
                    End If
                    checkPoint = 35
                Else
                    checkPoint = 36
                    For i = 0 To namesToBeAdded.Count - 1
                        checkPoint = 38
                        ' Only the last AddContact result lands in success and it is not read
                        ' afterwards; the number of additions comes from the shared counter.
                        success = AddEmailAddressShared.AddEmailAddressRoutines.AddContact(myFolder, namesToBeAdded.Item(i), addressesToBeAdded.Item(i), categories)
                    Next
                End If
                m_addedNewCount = AddEmailAddressShared.AddEmailAddressRoutines.m_addedCount 'AR31524
            Else
                WriteToLog(functionName, "There were no new contacts to add")
            End If
            checkPoint = 40
            myFolder = Nothing
            contactInfo = Nothing
            namesToBeAdded = Nothing
            addressesToBeAdded = Nothing
        End If
        checkPoint = 44
        emailAddress = Nothing
        emailFirstNames = Nothing
        Dim myCleanup As Object
        ' Redemption MAPI cleanup after each item, reached whether or not any addresses were
        ' found.
        myCleanup = CreateObject("SSOutlook.SSMAPIUtils")
        myCleanup.Cleanup()
        myCleanup = Nothing
        ProcessEmail = True
        WriteToLog("ProcessEmail", "Leaving with call from " & functionName)

        Exit Function
ErrHandler:
        ' The checkPoint value tells which step failed; e.g. 18 means a ContactExists call failed
        ' and 38 an AddContact call.
        YSUtil_MsgBox("An error occurred processing recipients.  LastLineNumber: " & checkPoint & " Reason: " & Err.Description, MsgBoxStyle.OkOnly, "ProcessEmail" & "." & functionName)

        Err.Clear()
        myFolder = Nothing
        namesToBeAdded = Nothing
        addressesToBeAdded = Nothing
        emailAddress = Nothing
        emailFirstNames = Nothing
        Exit Function
    End Function
#End Region

#Region "GetContactFolder"
    ''' <summary>
    ''' Returns the target contacts folder: the folder stored by entry id and store id in settings,
    ''' opened through the engine, or the default Contacts folder when no id is stored or the engine
    ''' returns Nothing. After an error it shows a box and returns Nothing.
    ''' </summary>
    Private Function GetContactFolder() As Microsoft.Office.Interop.Outlook.MAPIFolder
        On Error GoTo ErrHandler
        Dim myNamespace As Microsoft.Office.Interop.Outlook.NameSpace
        Dim theFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim theFolderEntryId As String
        Dim storeId As String
        GetContactFolder = Nothing
        theFolder = Nothing
        theFolderEntryId = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderEntryId", "")
        If theFolderEntryId <> "" Then
            storeId = GetSetting(YSUtil_GetAppTitle(), "AddEmailAddress", "AddEmailAddressFolderStoreId", "")
            ' The store id may be empty when only the entry id was saved; it is passed to
            ' YSGetFolder as read.
            theFolder = m_engine.YSGetFolder(theFolderEntryId, storeId)
        End If
        ' Reached both when no id was stored and when the stored id no longer opens a folder; the
        ' log records that the user's folder was not found.
        If theFolder Is Nothing Then
            myNamespace = m_engine.olApp.GetNamespace("MAPI")
            theFolder = myNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
            myNamespace = Nothing
            WriteToLog("GetContactFolder", "User contact folder not found")
        Else
            WriteToLog("GetContactFolder", "User contact folder name: " & theFolder.Name) 'AR29172 'v4.5 GH AR28345
        End If
        GetContactFolder = theFolder
        theFolder = Nothing
        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.GetContactFolder")
    End Function
#End Region

#Region "ProcessClick"
    ''' <summary>
    ''' Called by every Reply, ReplyAll and Forward handler. Forward returns at once; Reply and
    ''' ReplyToAll go through YSButtonAction with the reply ids, which only sets m_reply so the next
    ''' ItemSend can run the address check. theIndex only appears in the log line. The function's
    ''' own result is passed as CancelDefault, and since YSButtonAction never assigns it, the result
    ''' is False on every path and the handlers leave Cancel False, so Outlook's reply or forward
    ''' goes ahead.
    ''' </summary>
    Private Function ProcessClick(ByRef theTypeName As String, ByRef theIndex As Integer, ByRef theAction As String, Optional ByRef calledFrom As String = "Inspector") As Boolean
        On Error GoTo ErrHandler
        Dim buttonId As Integer

        ' Function called when the user clicks on a Reply, ReplyAll or Forward
        '    button in the user interface.  Normally, the default action for these
        '    commands is to create a Reply, ReplyAll or Forward email and open
        '    it in the Inspector.  In this case, however, we want to add to the
        '    user's contacts any email address on the email for which the user
        '    clicks a Reply, ReplyAll or Forward button.  So, in the Explorer,
        '    when the user clicks the button, we grab the addresses from the selected
        '    email item, as per normal, add them to the user's contacts, and
        '    then cancel the default action of opening the Inspector and create
        '    addressing differently ourselves.
        WriteToLog("ProcessClick", theTypeName & " " & CStr(theIndex) & " action: " & theAction)
        ProcessClick = False   'initialize
        ' Forward never sets the reply flag, so a forwarded mail is only checked on send when
        ' EnableOnSend is on.
        If theAction = "Forward" Then Exit Function 'v5.8.29 m3 r0
        If theAction = "Reply" Then  'got a reply button on the item
            If calledFrom = "Inspector" Then
                buttonId = m_replyButtonId
            Else
                buttonId = m_replyButtonId
            End If
            IModuleAPI_YSButtonAction(buttonId, ProcessClick)
        ElseIf theAction = "ReplyToAll" Then
            If calledFrom = "Inspector" Then
                buttonId = m_replyToAllButtonId
            Else
                buttonId = m_replyToAllButtonId
            End If
            IModuleAPI_YSButtonAction(buttonId, ProcessClick)
        End If
        Exit Function

ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ProcessClick")
    End Function
#End Region

#Region "m_olExplorer_SelectionChange"
    ''' <summary>
    ''' Maps the first item of the new selection so its Reply and Forward events reach this class.
    ''' Reading Selection runs with errors suppressed; a failed read leaves the variable Nothing and
    ''' mapping is skipped without a box.
    ''' </summary>
    Private Sub m_olExplorer_SelectionChange() Handles m_olExplorer.SelectionChange

        Dim doWeKnowTheSelection As Outlook.Selection

        On Error Resume Next
        doWeKnowTheSelection = m_olExplorer.Selection

        'AR9881
        'Outlook has the nasty way of firing the selection change event a second time just because the
        'focus is given to some other Outlook window (such as the Reading Pane), thus changing what is
        'the Explorer application window.  When this happens it screws the selection
        'mapping logic because it trash's the addresses to attempt to blacklist onto the selections.
        Err.Clear()

        On Error GoTo ErrHandler
        If Not doWeKnowTheSelection Is Nothing Then
            WriteToLog("olExplorer.SelectionChange", "Selection changed")
            If Not doWeKnowTheSelection Is Nothing Then
                ' An empty selection leaves the previously mapped items hooked.
                If doWeKnowTheSelection.Count > 0 Then
                    WriteToLog("olExplorer.SelectionChange", "Selection count: " & CStr(doWeKnowTheSelection.Count))
                    ExplorerMapUnderlyingItem(doWeKnowTheSelection)
                End If
            End If
            doWeKnowTheSelection = Nothing
        End If

        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.SelectionChange(1)")
    End Sub
#End Region

#Region "GetMachineName"
    ''' <summary>
    ''' Name of this computer; ExplorerMapUnderlyingItem compares it with one fixed name to leave
    ''' out its error box on that machine.
    ''' </summary>
    Public Function GetMachineName() As String
        Return My.Computer.Name
    End Function
#End Region

#Region "ExplorerMapUnderlyingItem"
    ''' <summary>
    ''' Keeps the first selected item in the WithEvents field for its type, so Reply, ReplyAll and
    ''' Forward on it reach the explorer handlers. Nothing is mapped while the Outbox is the current
    ''' folder, and other item types leave all four fields as they were. Returns True normally and
    ''' False after an error.
    ''' </summary>
    Private Function ExplorerMapUnderlyingItem(ByRef olSelection As Outlook.Selection) As Boolean
        On Error GoTo ErrHandler
        Dim success As Boolean = False
        Dim objType As String
        ' ---------------------------------------------------------------------------------------
        ' Move the new (high speed collection) opened Outlook objects into the
        ' Outlook Object types by the same names, preserving them and thus increasing speed.
        ' ---------------------------------------------------------------------------------------
        Dim myItem As Object
        ' Compared by the entry id cached at explorer open, so a localized or renamed Outbox still
        ' matches.
        If m_engine.olApp.ActiveExplorer.CurrentFolder.EntryID <> m_outboxFolderEntryId Then
            If olSelection.Count > 0 Then
                ' Only Item(1) is held; with several items selected, the others get no handlers
                ' here.
                myItem = olSelection.Item(1)
                objType = OutlookTypeName(myItem)
                If objType = "MailItem" Then
                    ' The old reference is dropped and a full collection with pending finalizers
                    ' is forced before the new item is assigned, so the previous item's runtime
                    ' wrapper can be collected before the field takes a new item; the same
                    ' sequence repeats for each type.
                    m_olExplorerMailItem = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    m_olExplorerMailItem = CType(myItem, Outlook.MailItem)
                ElseIf objType = "PostItem" Then
                    m_olExplorerPostItem = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    m_olExplorerPostItem = CType(myItem, Outlook.PostItem)
                ElseIf objType = "MeetingItem" Then
                    m_olExplorerMeetingItem = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    m_olExplorerMeetingItem = CType(myItem, Outlook.MeetingItem)
                ElseIf objType = "ReportItem" Then
                    m_olExplorerReportItem = Nothing
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    m_olExplorerReportItem = CType(myItem, Outlook.ReportItem)
                End If
                myItem = Nothing
            End If
        End If
        Return True
ErrHandler:
        ' The error box is skipped on one machine name; on every other machine it names a
        ' configuration to check.
        If GetMachineName() <> "devhost.example" Then YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description & ".  Check to see if Exchange Cached Mode and Shared Mailboxes are being used at the same time.", MsgBoxStyle.OkOnly, "AddEmailAddress.ExplorerMapUnderlyingItem")
        Err.Clear()
        myItem = Nothing
        Return success
    End Function
#End Region

#Region "ExplorerUnMapUnderlyingItems"
    ''' <summary>
    ''' Drops the four selection items, which detaches their handlers; YSShutdown is its only
    ''' caller.
    ''' </summary>
    Private Function ExplorerUnMapUnderlyingItems() As Boolean
        m_olExplorerMailItem = Nothing
        m_olExplorerPostItem = Nothing
        m_olExplorerMeetingItem = Nothing
        m_olExplorerReportItem = Nothing

    End Function
#End Region

#Region "m_olExplorerMailItem_Forward"
    Private Sub m_olExplorerMailItem_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olExplorerMailItem.Forward
        ' Explorer selection handlers pass index 0 and "Explorer"; Cancel takes ProcessClick's
        ' result.
        Cancel = ProcessClick("MailItem", 0, "Forward", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerMailItem_Reply"
    Private Sub m_olExplorerMailItem_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerMailItem.Reply
        Cancel = ProcessClick("MailItem", 0, "Reply", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerMailItem_ReplyAll"
    Private Sub m_olExplorerMailItem_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerMailItem.ReplyAll
        Cancel = ProcessClick("MailItem", 0, "ReplyToAll", "Explorer")
    End Sub
#End Region
#Region "m_olExplorerPostItem_Forward"
    Private Sub m_olExplorerPostItem_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olExplorerPostItem.Forward
        Cancel = ProcessClick("PostItem", 0, "Forward", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerPostItem_Reply"
    Private Sub m_olExplorerPostItem_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerPostItem.Reply
        Cancel = ProcessClick("PostItem", 0, "Reply", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerPostItem_ReplyAll"
    Private Sub m_olExplorerPostItem_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerPostItem.ReplyAll
        Cancel = ProcessClick("PostItem", 0, "ReplyToAll", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerMeetingItem_Forward"
    Private Sub m_olExplorerMeetingItem_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olExplorerMeetingItem.Forward
        Cancel = ProcessClick("MeetingItem", 0, "Forward", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerMeetingItem_Reply"
    Private Sub m_olExplorerMeetingItem_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerMeetingItem.Reply
        Cancel = ProcessClick("MeetingItem", 0, "Reply", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerMeetingItem_ReplyAll"
    Private Sub m_olExplorerMeetingItem_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerMeetingItem.ReplyAll
        Cancel = ProcessClick("MeetingItem", 0, "ReplyToAll", "Explorer")
    End Sub
#End Region
#Region "m_olExplorerReportItem_Forward"
    Private Sub m_olExplorerReportItem_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olExplorerReportItem.Forward
        Cancel = ProcessClick("ReportItem", 0, "Forward", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerReportItem_Reply"
    Private Sub m_olExplorerReportItem_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerReportItem.Reply
        Cancel = ProcessClick("ReportItem", 0, "Reply", "Explorer")
    End Sub
#End Region

#Region "m_olExplorerReportItem_ReplyAll"
    Private Sub m_olExplorerReportItem_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olExplorerReportItem.ReplyAll
        Cancel = ProcessClick("ReportItem", 0, "ReplyToAll", "Explorer")
    End Sub
#End Region

    ' Mapping MailItems
#Region "MapUnderlyingItem"
    ''' <summary>
    ''' Chooses the slot pool by the item's type name and returns that pool's result; any other type
    ''' leaves the default False without mapping.
    ''' </summary>
    Private Function MapUnderlyingItem(ByRef olInsp As Outlook.Inspector) As Boolean
        On Error GoTo ErrHandler
        Dim objType As String
        ' ---------------------------------------------------------------------------------------
        ' Move the new (high speed collection) opened Outlook objects into the
        ' Outlook Object types by the same names, preserving them and thus increasing speed.
        ' ---------------------------------------------------------------------------------------
        objType = OutlookTypeName(olInsp.CurrentItem)
        If objType = "MailItem" Then
            MapUnderlyingItem = MapMailItem(olInsp)
        ElseIf objType = "PostItem" Then
            MapUnderlyingItem = MapPostItem(olInsp)
        ElseIf objType = "MeetingItem" Then
            MapUnderlyingItem = MapMeetingItem(olInsp)
        ElseIf objType = "ReportItem" Then
            MapUnderlyingItem = MapReportItem(olInsp)
        End If
        Exit Function
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.MapUnderylingItem")
    End Function
#End Region

#Region "UnMapUnderlyingItems"
    ''' <summary>
    ''' Empties all forty inspector slots, ten for each of the four types, which detaches their
    ''' handlers; errors are ignored so one failing release does not stop the rest.
    ''' </summary>
    Private Function UnMapUnderlyingItems() As Boolean
        On Error Resume Next
        m_olMailItem1 = Nothing
        m_olMailItem2 = Nothing
        m_olMailItem3 = Nothing
        m_olMailItem4 = Nothing
        m_olMailItem5 = Nothing
        m_olMailItem6 = Nothing
        m_olMailItem7 = Nothing
        m_olMailItem8 = Nothing
        m_olMailItem9 = Nothing
        m_olMailItem10 = Nothing
        m_olPostItem1 = Nothing
        m_olPostItem2 = Nothing
        m_olPostItem3 = Nothing
        m_olPostItem4 = Nothing
        m_olPostItem5 = Nothing
        m_olPostItem6 = Nothing
        m_olPostItem7 = Nothing
        m_olPostItem8 = Nothing
        m_olPostItem9 = Nothing
        m_olPostItem10 = Nothing
        m_olMeetingItem1 = Nothing
        m_olMeetingItem2 = Nothing
        m_olMeetingItem3 = Nothing
        m_olMeetingItem4 = Nothing
        m_olMeetingItem5 = Nothing
        m_olMeetingItem6 = Nothing
        m_olMeetingItem7 = Nothing
        m_olMeetingItem8 = Nothing
        m_olMeetingItem9 = Nothing
        m_olMeetingItem10 = Nothing
        m_olReportItem1 = Nothing
        m_olReportItem2 = Nothing
        m_olReportItem3 = Nothing
        m_olReportItem4 = Nothing
        m_olReportItem5 = Nothing
        m_olReportItem6 = Nothing
        m_olReportItem7 = Nothing
        m_olReportItem8 = Nothing
        m_olReportItem9 = Nothing
        m_olReportItem10 = Nothing
    End Function
#End Region

#Region "MapMailItem"
    ''' <summary>
    ''' Puts the inspector's item in the lowest empty of the ten mail slots. Example: with slots 1
    ''' and 2 taken and slot 1 then closed, the next opened item goes to slot 1. No check is made
    ''' for an item already held, so one item opened twice can take two slots.
    ''' </summary>
    Private Function MapMailItem(ByRef olInsp As Outlook.Inspector) As Boolean
        On Error GoTo ErrHandler

        If m_olMailItem1 Is Nothing Then
            m_olMailItem1 = CType(olInsp.CurrentItem, Outlook.MailItem)
        Else
            If m_olMailItem2 Is Nothing Then
                m_olMailItem2 = CType(olInsp.CurrentItem, Outlook.MailItem)
            Else
                If m_olMailItem3 Is Nothing Then
                    m_olMailItem3 = CType(olInsp.CurrentItem, Outlook.MailItem)
                Else
                    If m_olMailItem4 Is Nothing Then
                        m_olMailItem4 = CType(olInsp.CurrentItem, Outlook.MailItem)
                    Else
                        If m_olMailItem5 Is Nothing Then
                            m_olMailItem5 = CType(olInsp.CurrentItem, Outlook.MailItem)
                        Else
                            If m_olMailItem6 Is Nothing Then
                                m_olMailItem6 = CType(olInsp.CurrentItem, Outlook.MailItem)
                            Else
                                If m_olMailItem7 Is Nothing Then
                                    m_olMailItem7 = CType(olInsp.CurrentItem, Outlook.MailItem)
                                Else
                                    If m_olMailItem8 Is Nothing Then
                                        m_olMailItem8 = CType(olInsp.CurrentItem, Outlook.MailItem)
                                    Else
                                        If m_olMailItem9 Is Nothing Then
                                            m_olMailItem9 = CType(olInsp.CurrentItem, Outlook.MailItem)
                                        Else
                                            If m_olMailItem10 Is Nothing Then
                                                m_olMailItem10 = CType(olInsp.CurrentItem, Outlook.MailItem)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Returned even when all ten slots were full and nothing was stored.
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.MapMailItem")
    End Function
#End Region

#Region "MapPostItem"
    ''' <summary>
    ''' Same lowest-empty-slot scheme as MapMailItem, over the ten post item slots.
    ''' </summary>
    Private Function MapPostItem(ByRef olInsp As Outlook.Inspector) As Boolean
        On Error GoTo ErrHandler
        If m_olPostItem1 Is Nothing Then
            m_olPostItem1 = CType(olInsp.CurrentItem, Outlook.PostItem)
        Else
            If m_olPostItem2 Is Nothing Then
                m_olPostItem2 = CType(olInsp.CurrentItem, Outlook.PostItem)
            Else
                If m_olPostItem3 Is Nothing Then
                    m_olPostItem3 = CType(olInsp.CurrentItem, Outlook.PostItem)
                Else
                    If m_olPostItem4 Is Nothing Then
                        m_olPostItem4 = CType(olInsp.CurrentItem, Outlook.PostItem)
                    Else
                        If m_olPostItem5 Is Nothing Then
                            m_olPostItem5 = CType(olInsp.CurrentItem, Outlook.PostItem)
                        Else
                            If m_olPostItem6 Is Nothing Then
                                m_olPostItem6 = CType(olInsp.CurrentItem, Outlook.PostItem)
                            Else
                                If m_olPostItem7 Is Nothing Then
                                    m_olPostItem7 = CType(olInsp.CurrentItem, Outlook.PostItem)
                                Else
                                    If m_olPostItem8 Is Nothing Then
                                        m_olPostItem8 = CType(olInsp.CurrentItem, Outlook.PostItem)
                                    Else
                                        If m_olPostItem9 Is Nothing Then
                                            m_olPostItem9 = CType(olInsp.CurrentItem, Outlook.PostItem)
                                        Else
                                            If m_olPostItem10 Is Nothing Then
                                                m_olPostItem10 = CType(olInsp.CurrentItem, Outlook.PostItem)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.MapPostItem")
    End Function
#End Region

#Region "MapMeetingItem"
    ''' <summary>
    ''' Same lowest-empty-slot scheme as MapMailItem, over the ten meeting item slots.
    ''' </summary>
    Private Function MapMeetingItem(ByRef olInsp As Outlook.Inspector) As Boolean
        On Error GoTo ErrHandler
        If m_olMeetingItem1 Is Nothing Then
            m_olMeetingItem1 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
        Else
            If m_olMeetingItem2 Is Nothing Then
                m_olMeetingItem2 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
            Else
                If m_olMeetingItem3 Is Nothing Then
                    m_olMeetingItem3 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                Else
                    If m_olMeetingItem4 Is Nothing Then
                        m_olMeetingItem4 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                    Else
                        If m_olMeetingItem5 Is Nothing Then
                            m_olMeetingItem5 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                        Else
                            If m_olMeetingItem6 Is Nothing Then
                                m_olMeetingItem6 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                            Else
                                If m_olMeetingItem7 Is Nothing Then
                                    m_olMeetingItem7 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                                Else
                                    If m_olMeetingItem8 Is Nothing Then
                                        m_olMeetingItem8 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                                    Else
                                        If m_olMeetingItem9 Is Nothing Then
                                            m_olMeetingItem9 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                                        Else
                                            If m_olMeetingItem10 Is Nothing Then
                                                m_olMeetingItem10 = CType(olInsp.CurrentItem, Outlook.MeetingItem)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.MapMeetingItem")
    End Function
#End Region

#Region "MapReportItem"
    ''' <summary>
    ''' Same lowest-empty-slot scheme as MapMailItem, over the ten report item slots.
    ''' </summary>
    Private Function MapReportItem(ByRef olInsp As Outlook.Inspector) As Boolean
        On Error GoTo ErrHandler
        If m_olReportItem1 Is Nothing Then
            m_olReportItem1 = CType(olInsp.CurrentItem, Outlook.ReportItem)
        Else
            If m_olReportItem2 Is Nothing Then
                m_olReportItem2 = CType(olInsp.CurrentItem, Outlook.ReportItem)
            Else
                If m_olReportItem3 Is Nothing Then
                    m_olReportItem3 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                Else
                    If m_olReportItem4 Is Nothing Then
                        m_olReportItem4 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                    Else
                        If m_olReportItem5 Is Nothing Then
                            m_olReportItem5 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                        Else
                            If m_olReportItem6 Is Nothing Then
                                m_olReportItem6 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                            Else
                                If m_olReportItem7 Is Nothing Then
                                    m_olReportItem7 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                                Else
                                    If m_olReportItem8 Is Nothing Then
                                        m_olReportItem8 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                                    Else
                                        If m_olReportItem9 Is Nothing Then
                                            m_olReportItem9 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                                        Else
                                            If m_olReportItem10 Is Nothing Then
                                                m_olReportItem10 = CType(olInsp.CurrentItem, Outlook.ReportItem)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.MapReportItem")
    End Function
#End Region

#Region "m_olMailItem1_Forward"
    Private Sub m_olMailItem1_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem1.Forward
        ' Slot handlers pass their slot number, which ProcessClick only writes to the log, and
        ' take its result as Cancel.
        Cancel = ProcessClick("MailItem", 1, "Forward")
    End Sub
#End Region

#Region "m_olMailItem2_Forward"
    Private Sub m_olMailItem2_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem2.Forward
        Cancel = ProcessClick("MailItem", 2, "Forward")
    End Sub
#End Region

#Region "m_olMailItem3_Forward"
    Private Sub m_olMailItem3_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem3.Forward
        Cancel = ProcessClick("MailItem", 3, "Forward")
    End Sub
#End Region

#Region "m_olMailItem4_Forward"
    Private Sub m_olMailItem4_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem4.Forward
        Cancel = ProcessClick("MailItem", 4, "Forward")
    End Sub
#End Region

#Region "m_olMailItem5_Forward"
    Private Sub m_olMailItem5_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem5.Forward
        Cancel = ProcessClick("MailItem", 5, "Forward")
    End Sub
#End Region

#Region "m_olMailItem6_Forward"
    Private Sub m_olMailItem6_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem6.Forward
        Cancel = ProcessClick("MailItem", 6, "Forward")
    End Sub
#End Region

#Region "m_olMailItem7_Forward"
    Private Sub m_olMailItem7_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem7.Forward
        Cancel = ProcessClick("MailItem", 7, "Forward")
    End Sub
#End Region

#Region "m_olMailItem8_Forward"
    Private Sub m_olMailItem8_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem8.Forward
        Cancel = ProcessClick("MailItem", 8, "Forward")
    End Sub
#End Region

#Region "m_olMailItem9_Forward"
    Private Sub m_olMailItem9_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem9.Forward
        Cancel = ProcessClick("MailItem", 9, "Forward")
    End Sub
#End Region

#Region "m_olMailItem10_Forward"
    Private Sub m_olMailItem10_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMailItem10.Forward
        Cancel = ProcessClick("MailItem", 10, "Forward")
    End Sub
#End Region

#Region "m_olMailItem1_Reply"
    Private Sub m_olMailItem1_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem1.Reply
        ' Reply on a held mail sets m_reply through ProcessClick, so the following ItemSend checks
        ' addresses when EnableOnReply is on.
        Cancel = ProcessClick("MailItem", 1, "Reply")
    End Sub
#End Region

#Region "m_olMailItem2_Reply"
    Private Sub m_olMailItem2_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem2.Reply
        Cancel = ProcessClick("MailItem", 2, "Reply")
    End Sub
#End Region

#Region "m_olMailItem3_Reply"
    Private Sub m_olMailItem3_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem3.Reply
        Cancel = ProcessClick("MailItem", 3, "Reply")
    End Sub
#End Region

#Region "m_olMailItem4_Reply"
    Private Sub m_olMailItem4_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem4.Reply
        Cancel = ProcessClick("MailItem", 4, "Reply")
    End Sub
#End Region

#Region "m_olMailItem5_Reply"
    Private Sub m_olMailItem5_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem5.Reply
        Cancel = ProcessClick("MailItem", 5, "Reply")
    End Sub
#End Region

#Region "m_olMailItem6_Reply"
    Private Sub m_olMailItem6_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem6.Reply
        Cancel = ProcessClick("MailItem", 6, "Reply")
    End Sub
#End Region

#Region "m_olMailItem7_Reply"
    Private Sub m_olMailItem7_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem7.Reply
        Cancel = ProcessClick("MailItem", 7, "Reply")
    End Sub
#End Region

#Region "m_olMailItem8_Reply"
    Private Sub m_olMailItem8_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem8.Reply
        Cancel = ProcessClick("MailItem", 8, "Reply")
    End Sub
#End Region

#Region "m_olMailItem9_Reply"
    Private Sub m_olMailItem9_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem9.Reply
        Cancel = ProcessClick("MailItem", 9, "Reply")
    End Sub
#End Region

#Region "m_olMailItem10_Reply"
    Private Sub m_olMailItem10_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem10.Reply
        Cancel = ProcessClick("MailItem", 10, "Reply")
    End Sub
#End Region

#Region "m_olMailItem1_ReplyAll"
    Private Sub m_olMailItem1_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem1.ReplyAll
        Cancel = ProcessClick("MailItem", 1, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem2_ReplyAll"
    Private Sub m_olMailItem2_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem2.ReplyAll
        Cancel = ProcessClick("MailItem", 2, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem3_ReplyAll"
    Private Sub m_olMailItem3_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem3.ReplyAll
        Cancel = ProcessClick("MailItem", 3, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem4_ReplyAll"
    Private Sub m_olMailItem4_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem4.ReplyAll
        Cancel = ProcessClick("MailItem", 4, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem5_ReplyAll"
    Private Sub m_olMailItem5_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem5.ReplyAll
        Cancel = ProcessClick("MailItem", 5, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem6_ReplyAll"
    Private Sub m_olMailItem6_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem6.ReplyAll
        Cancel = ProcessClick("MailItem", 6, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem7_ReplyAll"
    Private Sub m_olMailItem7_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem7.ReplyAll
        Cancel = ProcessClick("MailItem", 7, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem8_ReplyAll"
    Private Sub m_olMailItem8_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem8.ReplyAll
        Cancel = ProcessClick("MailItem", 8, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem9_ReplyAll"
    Private Sub m_olMailItem9_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem9.ReplyAll
        Cancel = ProcessClick("MailItem", 9, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem10_ReplyAll"
    Private Sub m_olMailItem10_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMailItem10.ReplyAll
        Cancel = ProcessClick("MailItem", 10, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMailItem1_Send"
    Private Sub m_olMailItem1_Send(ByRef Cancel As Boolean) Handles m_olMailItem1.Send
        ' Send frees the slot and unhooks its handlers, so this slot's Close handler does not run
        ' for the sent item and the slot can take the next opened item.
        m_olMailItem1 = Nothing
    End Sub
#End Region

#Region "m_olMailItem2_Send"
    Private Sub m_olMailItem2_Send(ByRef Cancel As Boolean) Handles m_olMailItem2.Send
        m_olMailItem2 = Nothing
    End Sub
#End Region

#Region "m_olMailItem3_Send"
    Private Sub m_olMailItem3_Send(ByRef Cancel As Boolean) Handles m_olMailItem3.Send
        m_olMailItem3 = Nothing
    End Sub
#End Region

#Region "m_olMailItem4_Send"
    Private Sub m_olMailItem4_Send(ByRef Cancel As Boolean) Handles m_olMailItem4.Send
        m_olMailItem4 = Nothing
    End Sub
#End Region

#Region "m_olMailItem5_Send"
    Private Sub m_olMailItem5_Send(ByRef Cancel As Boolean) Handles m_olMailItem5.Send
        m_olMailItem5 = Nothing
    End Sub
#End Region

#Region "m_olMailItem6_Send"
    Private Sub m_olMailItem6_Send(ByRef Cancel As Boolean) Handles m_olMailItem6.Send
        m_olMailItem6 = Nothing
    End Sub
#End Region

#Region "m_olMailItem7_Send"
    Private Sub m_olMailItem7_Send(ByRef Cancel As Boolean) Handles m_olMailItem7.Send
        m_olMailItem7 = Nothing
    End Sub
#End Region

#Region "m_olMailItem8_Send"
    Private Sub m_olMailItem8_Send(ByRef Cancel As Boolean) Handles m_olMailItem8.Send
        m_olMailItem8 = Nothing
    End Sub
#End Region

#Region "m_olMailItem9_Send"
    Private Sub m_olMailItem9_Send(ByRef Cancel As Boolean) Handles m_olMailItem9.Send
        m_olMailItem9 = Nothing
    End Sub
#End Region

#Region "m_olMailItem10_Send"
    Private Sub m_olMailItem10_Send(ByRef Cancel As Boolean) Handles m_olMailItem10.Send
        m_olMailItem10 = Nothing
    End Sub
#End Region

#Region "m_olMailItem1_Close"
    Private Sub m_olMailItem1_Close(ByRef Cancel As Boolean) Handles m_olMailItem1.Close
        ' 150 is the timeout in milliseconds for the wait below.
        Const myWaitForFullGCComplete As Integer = 150
        On Error GoTo ErrHandler
        ' The slot is freed first, then a collection is forced and the handler waits up to 150
        ' milliseconds for a full collection to complete; the returned status is not inspected.
        m_olMailItem1 = Nothing
        'AR32171
        GC.Collect()
        Dim gcStatus As GCNotificationStatus
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem1.Close")
        ' The error path clears the slot again, so the slot is reusable even when the collection
        ' calls failed.
        m_olMailItem1 = Nothing
    End Sub
#End Region

#Region "m_olMailItem2_Close"
    Private Sub m_olMailItem2_Close(ByRef Cancel As Boolean) Handles m_olMailItem2.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem2 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem2.Close")
        m_olMailItem2 = Nothing
    End Sub
#End Region

#Region "m_olMailItem3_Close"
    Private Sub m_olMailItem3_Close(ByRef Cancel As Boolean) Handles m_olMailItem3.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem3 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem3.Close")
        m_olMailItem3 = Nothing
    End Sub
#End Region

#Region "m_olMailItem4_Close"
    Private Sub m_olMailItem4_Close(ByRef Cancel As Boolean) Handles m_olMailItem4.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem4 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem4.Close")
        m_olMailItem4 = Nothing
    End Sub
#End Region

#Region "m_olMailItem5_Close"
    Private Sub m_olMailItem5_Close(ByRef Cancel As Boolean) Handles m_olMailItem5.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem5 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem5.Close")
        m_olMailItem5 = Nothing
    End Sub
#End Region

#Region "m_olMailItem6_Close"
    Private Sub m_olMailItem6_Close(ByRef Cancel As Boolean) Handles m_olMailItem6.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem6 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem6.Close")
        m_olMailItem6 = Nothing
    End Sub
#End Region

#Region "m_olMailItem7_Close"
    Private Sub m_olMailItem7_Close(ByRef Cancel As Boolean) Handles m_olMailItem7.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem7 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem7.Close")
        m_olMailItem7 = Nothing
    End Sub
#End Region

#Region "m_olMailItem8_Close"
    Private Sub m_olMailItem8_Close(ByRef Cancel As Boolean) Handles m_olMailItem8.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem8 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem8.Close")
        m_olMailItem8 = Nothing
    End Sub
#End Region

#Region "m_olMailItem9_Close"
    Private Sub m_olMailItem9_Close(ByRef Cancel As Boolean) Handles m_olMailItem9.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem9 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem9.Close")
        m_olMailItem9 = Nothing
    End Sub
#End Region

#Region "m_olMailItem10_Close"
    Private Sub m_olMailItem10_Close(ByRef Cancel As Boolean) Handles m_olMailItem10.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMailItem10 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MailItem10.Close")
        m_olMailItem10 = Nothing
    End Sub
#End Region
#Region "m_olPostItem1_Forward"
    Private Sub m_olPostItem1_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem1.Forward
        ' Post item slots use the same handler set as the mail slots: Forward only logs, Reply and
        ' ReplyAll set the reply flag, Send and Close free the slot.
        Cancel = ProcessClick("PostItem", 1, "Forward")
    End Sub
#End Region

#Region "m_olPostItem2_Forward"
    Private Sub m_olPostItem2_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem2.Forward
        Cancel = ProcessClick("PostItem", 2, "Forward")
    End Sub
#End Region

#Region "m_olPostItem3_Forward"
    Private Sub m_olPostItem3_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem3.Forward
        Cancel = ProcessClick("PostItem", 3, "Forward")
    End Sub
#End Region

#Region "m_olPostItem4_Forward"
    Private Sub m_olPostItem4_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem4.Forward
        Cancel = ProcessClick("PostItem", 4, "Forward")
    End Sub
#End Region

#Region "m_olPostItem5_Forward"
    Private Sub m_olPostItem5_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem5.Forward
        Cancel = ProcessClick("PostItem", 5, "Forward")
    End Sub
#End Region

#Region "m_olPostItem6_Forward"
    Private Sub m_olPostItem6_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem6.Forward
        Cancel = ProcessClick("PostItem", 6, "Forward")
    End Sub
#End Region

#Region "m_olPostItem7_Forward"
    Private Sub m_olPostItem7_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem7.Forward
        Cancel = ProcessClick("PostItem", 7, "Forward")
    End Sub
#End Region

#Region "m_olPostItem8_Forward"
    Private Sub m_olPostItem8_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem8.Forward
        Cancel = ProcessClick("PostItem", 8, "Forward")
    End Sub
#End Region

#Region "m_olPostItem9_Forward"
    Private Sub m_olPostItem9_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem9.Forward
        Cancel = ProcessClick("PostItem", 9, "Forward")
    End Sub
#End Region

#Region "m_olPostItem10_Forward"
    Private Sub m_olPostItem10_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olPostItem10.Forward
        Cancel = ProcessClick("PostItem", 10, "Forward")
    End Sub
#End Region

#Region "m_olPostItem1_Reply"
    Private Sub m_olPostItem1_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem1.Reply
        Cancel = ProcessClick("PostItem", 1, "Reply")
    End Sub
#End Region

#Region "m_olPostItem2_Reply"
    Private Sub m_olPostItem2_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem2.Reply
        Cancel = ProcessClick("PostItem", 2, "Reply")
    End Sub
#End Region

#Region "m_olPostItem3_Reply"
    Private Sub m_olPostItem3_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem3.Reply
        Cancel = ProcessClick("PostItem", 3, "Reply")
    End Sub
#End Region

#Region "m_olPostItem4_Reply"
    Private Sub m_olPostItem4_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem4.Reply
        Cancel = ProcessClick("PostItem", 4, "Reply")
    End Sub
#End Region

#Region "m_olPostItem5_Reply"
    Private Sub m_olPostItem5_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem5.Reply
        Cancel = ProcessClick("PostItem", 5, "Reply")
    End Sub
#End Region

#Region "m_olPostItem6_Reply"
    Private Sub m_olPostItem6_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem6.Reply
        Cancel = ProcessClick("PostItem", 6, "Reply")
    End Sub
#End Region

#Region "m_olPostItem7_Reply"
    Private Sub m_olPostItem7_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem7.Reply
        Cancel = ProcessClick("PostItem", 7, "Reply")
    End Sub
#End Region

#Region "m_olPostItem8_Reply"
    Private Sub m_olPostItem8_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem8.Reply
        Cancel = ProcessClick("PostItem", 8, "Reply")
    End Sub
#End Region

#Region "m_olPostItem9_Reply"
    Private Sub m_olPostItem9_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem9.Reply
        Cancel = ProcessClick("PostItem", 9, "Reply")
    End Sub
#End Region

#Region "m_olPostItem10_Reply"
    Private Sub m_olPostItem10_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem10.Reply
        Cancel = ProcessClick("PostItem", 10, "Reply")
    End Sub
#End Region

#Region "m_olPostItem1_ReplyAll"
    Private Sub m_olPostItem1_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem1.ReplyAll
        Cancel = ProcessClick("PostItem", 1, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem2_ReplyAll"
    Private Sub m_olPostItem2_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem2.ReplyAll
        Cancel = ProcessClick("PostItem", 2, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem3_ReplyAll"
    Private Sub m_olPostItem3_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem3.ReplyAll
        Cancel = ProcessClick("PostItem", 3, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem4_ReplyAll"
    Private Sub m_olPostItem4_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem4.ReplyAll
        Cancel = ProcessClick("PostItem", 4, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem5_ReplyAll"
    Private Sub m_olPostItem5_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem5.ReplyAll
        Cancel = ProcessClick("PostItem", 5, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem6_ReplyAll"
    Private Sub m_olPostItem6_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem6.ReplyAll
        Cancel = ProcessClick("PostItem", 6, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem7_ReplyAll"
    Private Sub m_olPostItem7_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem7.ReplyAll
        Cancel = ProcessClick("PostItem", 7, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem8_ReplyAll"
    Private Sub m_olPostItem8_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem8.ReplyAll
        Cancel = ProcessClick("PostItem", 8, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem9_ReplyAll"
    Private Sub m_olPostItem9_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem9.ReplyAll
        Cancel = ProcessClick("PostItem", 9, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem10_ReplyAll"
    Private Sub m_olPostItem10_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olPostItem10.ReplyAll
        Cancel = ProcessClick("PostItem", 10, "ReplyToAll")
    End Sub
#End Region

#Region "m_olPostItem1_Send"
    Private Sub m_olPostItem1_Send(ByRef Cancel As Boolean) Handles m_olPostItem1.Send
        ' As with mail slots, Send frees and unhooks this post slot.
        m_olPostItem1 = Nothing
    End Sub
#End Region

#Region "m_olPostItem2_Send"
    Private Sub m_olPostItem2_Send(ByRef Cancel As Boolean) Handles m_olPostItem2.Send
        m_olPostItem2 = Nothing
    End Sub
#End Region

#Region "m_olPostItem3_Send"
    Private Sub m_olPostItem3_Send(ByRef Cancel As Boolean) Handles m_olPostItem3.Send
        m_olPostItem3 = Nothing
    End Sub
#End Region

#Region "m_olPostItem4_Send"
    Private Sub m_olPostItem4_Send(ByRef Cancel As Boolean) Handles m_olPostItem4.Send
        m_olPostItem4 = Nothing
    End Sub
#End Region

#Region "m_olPostItem5_Send"
    Private Sub m_olPostItem5_Send(ByRef Cancel As Boolean) Handles m_olPostItem5.Send
        m_olPostItem5 = Nothing
    End Sub
#End Region

#Region "m_olPostItem6_Send"
    Private Sub m_olPostItem6_Send(ByRef Cancel As Boolean) Handles m_olPostItem6.Send
        m_olPostItem6 = Nothing
    End Sub
#End Region

#Region "m_olPostItem7_Send"
    Private Sub m_olPostItem7_Send(ByRef Cancel As Boolean) Handles m_olPostItem7.Send
        m_olPostItem7 = Nothing
    End Sub
#End Region

#Region "m_olPostItem8_Send"
    Private Sub m_olPostItem8_Send(ByRef Cancel As Boolean) Handles m_olPostItem8.Send
        m_olPostItem8 = Nothing
    End Sub
#End Region

#Region "m_olPostItem9_Send"
    Private Sub m_olPostItem9_Send(ByRef Cancel As Boolean) Handles m_olPostItem9.Send
        m_olPostItem9 = Nothing
    End Sub
#End Region

#Region "m_olPostItem10_Send"
    Private Sub m_olPostItem10_Send(ByRef Cancel As Boolean) Handles m_olPostItem10.Send
        m_olPostItem10 = Nothing
    End Sub
#End Region

#Region "m_olPostItem1_Close"
    Private Sub m_olPostItem1_Close(ByRef Cancel As Boolean) Handles m_olPostItem1.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        ' Same release sequence as the mail slot Close handlers: free the slot, force a
        ' collection, wait up to 150 milliseconds.
        m_olPostItem1 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem1.Close")
        m_olPostItem1 = Nothing
    End Sub
#End Region

#Region "m_olPostItem2_Close"
    Private Sub m_olPostItem2_Close(ByRef Cancel As Boolean) Handles m_olPostItem2.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem2 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem2.Close")
        m_olPostItem2 = Nothing
    End Sub
#End Region

#Region "m_olPostItem3_Close"
    Private Sub m_olPostItem3_Close(ByRef Cancel As Boolean) Handles m_olPostItem3.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem3 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem3.Close")
        m_olPostItem3 = Nothing
    End Sub
#End Region

#Region "m_olPostItem4_Close"
    Private Sub m_olPostItem4_Close(ByRef Cancel As Boolean) Handles m_olPostItem4.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem4 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem4.Close")
        m_olPostItem4 = Nothing
    End Sub
#End Region

#Region "m_olPostItem5_Close"
    Private Sub m_olPostItem5_Close(ByRef Cancel As Boolean) Handles m_olPostItem5.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem5 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete) 'AR32171
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem5.Close")
        m_olPostItem5 = Nothing
    End Sub
#End Region

#Region "m_olPostItem6_Close"
    Private Sub m_olPostItem6_Close(ByRef Cancel As Boolean) Handles m_olPostItem6.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem6 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem6.Close")
        m_olPostItem6 = Nothing
    End Sub
#End Region

#Region "m_olPostItem7_Close"
    Private Sub m_olPostItem7_Close(ByRef Cancel As Boolean) Handles m_olPostItem7.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem7 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem7.Close")
        m_olPostItem7 = Nothing
    End Sub
#End Region

#Region "m_olPostItem8_Close"
    Private Sub m_olPostItem8_Close(ByRef Cancel As Boolean) Handles m_olPostItem8.Close
        Const myWaitForFullGCComplete As Integer = 150
        On Error GoTo ErrHandler
        m_olPostItem8 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem8.Close")
        m_olPostItem8 = Nothing
    End Sub
#End Region

#Region "m_olPostItem9_Close"
    Private Sub m_olPostItem9_Close(ByRef Cancel As Boolean) Handles m_olPostItem9.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem9 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem9.Close")
        m_olPostItem9 = Nothing
    End Sub
#End Region

#Region "m_olPostItem10_Close"
    Private Sub m_olPostItem10_Close(ByRef Cancel As Boolean) Handles m_olPostItem10.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olPostItem10 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.PostItem10.Close")
        m_olPostItem10 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem1_Forward"
    Private Sub m_olMeetingItem1_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem1.Forward
        ' Meeting item slots follow the same pattern; their Reply and ReplyAll set m_reply through
        ' ProcessClick like the other types.
        Cancel = ProcessClick("MeetingItem", 1, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem2_Forward"
    Private Sub m_olMeetingItem2_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem2.Forward
        Cancel = ProcessClick("MeetingItem", 2, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem3_Forward"
    Private Sub m_olMeetingItem3_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem3.Forward
        Cancel = ProcessClick("MeetingItem", 3, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem4_Forward"
    Private Sub m_olMeetingItem4_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem4.Forward
        Cancel = ProcessClick("MeetingItem", 4, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem5_Forward"
    Private Sub m_olMeetingItem5_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem5.Forward
        Cancel = ProcessClick("MeetingItem", 5, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem6_Forward"
    Private Sub m_olMeetingItem6_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem6.Forward
        Cancel = ProcessClick("MeetingItem", 6, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem7_Forward"
    Private Sub m_olMeetingItem7_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem7.Forward
        Cancel = ProcessClick("MeetingItem", 7, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem8_Forward"
    Private Sub m_olMeetingItem8_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem8.Forward
        Cancel = ProcessClick("MeetingItem", 8, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem9_Forward"
    Private Sub m_olMeetingItem9_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem9.Forward
        Cancel = ProcessClick("MeetingItem", 9, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem10_Forward"
    Private Sub m_olMeetingItem10_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem10.Forward
        Cancel = ProcessClick("MeetingItem", 10, "Forward")
    End Sub
#End Region

#Region "m_olMeetingItem1_Reply"
    Private Sub m_olMeetingItem1_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem1.Reply
        Cancel = ProcessClick("MeetingItem", 1, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem2_Reply"
    Private Sub m_olMeetingItem2_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem2.Reply
        Cancel = ProcessClick("MeetingItem", 2, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem3_Reply"
    Private Sub m_olMeetingItem3_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem3.Reply
        Cancel = ProcessClick("MeetingItem", 3, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem4_Reply"
    Private Sub m_olMeetingItem4_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem4.Reply
        Cancel = ProcessClick("MeetingItem", 4, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem5_Reply"
    Private Sub m_olMeetingItem5_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem5.Reply
        Cancel = ProcessClick("MeetingItem", 5, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem6_Reply"
    Private Sub m_olMeetingItem6_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem6.Reply
        Cancel = ProcessClick("MeetingItem", 6, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem7_Reply"
    Private Sub m_olMeetingItem7_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem7.Reply
        Cancel = ProcessClick("MeetingItem", 7, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem8_Reply"
    Private Sub m_olMeetingItem8_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem8.Reply
        Cancel = ProcessClick("MeetingItem", 8, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem9_Reply"
    Private Sub m_olMeetingItem9_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem9.Reply
        Cancel = ProcessClick("MeetingItem", 9, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem10_Reply"
    Private Sub m_olMeetingItem10_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem10.Reply
        Cancel = ProcessClick("MeetingItem", 10, "Reply")
    End Sub
#End Region

#Region "m_olMeetingItem1_ReplyAll"
    Private Sub m_olMeetingItem1_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem1.ReplyAll
        Cancel = ProcessClick("MeetingItem", 1, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem2_ReplyAll"
    Private Sub m_olMeetingItem2_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem2.ReplyAll
        Cancel = ProcessClick("MeetingItem", 2, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem3_ReplyAll"
    Private Sub m_olMeetingItem3_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem3.ReplyAll
        Cancel = ProcessClick("MeetingItem", 3, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem4_ReplyAll"
    Private Sub m_olMeetingItem4_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem4.ReplyAll
        Cancel = ProcessClick("MeetingItem", 4, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem5_ReplyAll"
    Private Sub m_olMeetingItem5_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem5.ReplyAll
        Cancel = ProcessClick("MeetingItem", 5, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem6_ReplyAll"
    Private Sub m_olMeetingItem6_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem6.ReplyAll
        Cancel = ProcessClick("MeetingItem", 6, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem7_ReplyAll"
    Private Sub m_olMeetingItem7_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem7.ReplyAll
        Cancel = ProcessClick("MeetingItem", 7, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem8_ReplyAll"
    Private Sub m_olMeetingItem8_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem8.ReplyAll
        Cancel = ProcessClick("MeetingItem", 8, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem9_ReplyAll"
    Private Sub m_olMeetingItem9_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem9.ReplyAll
        Cancel = ProcessClick("MeetingItem", 9, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem10_ReplyAll"
    Private Sub m_olMeetingItem10_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olMeetingItem10.ReplyAll
        Cancel = ProcessClick("MeetingItem", 10, "ReplyToAll")
    End Sub
#End Region

#Region "m_olMeetingItem1_Send"
    Private Sub m_olMeetingItem1_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem1.Send
        ' Send frees and unhooks this meeting slot for reuse.
        m_olMeetingItem1 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem2_Send"
    Private Sub m_olMeetingItem2_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem2.Send
        m_olMeetingItem2 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem3_Send"
    Private Sub m_olMeetingItem3_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem3.Send
        m_olMeetingItem3 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem4_Send"
    Private Sub m_olMeetingItem4_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem4.Send
        m_olMeetingItem4 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem5_Send"
    Private Sub m_olMeetingItem5_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem5.Send
        m_olMeetingItem5 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem6_Send"
    Private Sub m_olMeetingItem6_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem6.Send
        m_olMeetingItem6 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem7_Send"
    Private Sub m_olMeetingItem7_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem7.Send
        m_olMeetingItem7 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem8_Send"
    Private Sub m_olMeetingItem8_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem8.Send
        m_olMeetingItem8 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem9_Send"
    Private Sub m_olMeetingItem9_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem9.Send
        m_olMeetingItem9 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem10_Send"
    Private Sub m_olMeetingItem10_Send(ByRef Cancel As Boolean) Handles m_olMeetingItem10.Send
        m_olMeetingItem10 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem1_Close"
    Private Sub m_olMeetingItem1_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem1.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        ' Frees the meeting slot, then forces a collection and waits up to 150 milliseconds for it
        ' to complete.
        m_olMeetingItem1 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem1.Close")
        m_olMeetingItem1 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem2_Close"
    Private Sub m_olMeetingItem2_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem2.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem2 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem2.Close")
        m_olMeetingItem2 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem3_Close"
    Private Sub m_olMeetingItem3_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem3.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem3 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem3.Close")
        m_olMeetingItem3 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem4_Close"
    Private Sub m_olMeetingItem4_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem4.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem4 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem4.Close")
        m_olMeetingItem4 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem5_Close"
    Private Sub m_olMeetingItem5_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem5.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem5 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem5.Close")
        m_olMeetingItem5 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem6_Close"
    Private Sub m_olMeetingItem6_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem6.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem6 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem6.Close")
        m_olMeetingItem6 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem7_Close"
    Private Sub m_olMeetingItem7_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem7.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem7 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem7.Close")
        m_olMeetingItem7 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem8_Close"
    Private Sub m_olMeetingItem8_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem8.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem8 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem8.Close")
        m_olMeetingItem8 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem9_Close"
    Private Sub m_olMeetingItem9_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem9.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem9 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem9.Close")
        m_olMeetingItem9 = Nothing
    End Sub
#End Region

#Region "m_olMeetingItem10_Close"
    Private Sub m_olMeetingItem10_Close(ByRef Cancel As Boolean) Handles m_olMeetingItem10.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olMeetingItem10 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.MeetingItem10.Close")
        m_olMeetingItem10 = Nothing
    End Sub
#End Region
#Region "m_olReportItem1_Forward"
    Private Sub m_olReportItem1_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem1.Forward
        ' Report item slots use the same Forward, Reply, ReplyAll, Send and Close handlers as the
        ' other three types.
        Cancel = ProcessClick("ReportItem", 1, "Forward")
    End Sub
#End Region

#Region "m_olReportItem2_Forward"
    Private Sub m_olReportItem2_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem2.Forward
        Cancel = ProcessClick("ReportItem", 2, "Forward")
    End Sub
#End Region

#Region "m_olReportItem3_Forward"
    Private Sub m_olReportItem3_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem3.Forward
        Cancel = ProcessClick("ReportItem", 3, "Forward")
    End Sub
#End Region

#Region "m_olReportItem4_Forward"
    Private Sub m_olReportItem4_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem4.Forward
        Cancel = ProcessClick("ReportItem", 4, "Forward")
    End Sub
#End Region

#Region "m_olReportItem5_Forward"
    Private Sub m_olReportItem5_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem5.Forward
        Cancel = ProcessClick("ReportItem", 5, "Forward")
    End Sub
#End Region

#Region "m_olReportItem6_Forward"
    Private Sub m_olReportItem6_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem6.Forward
        Cancel = ProcessClick("ReportItem", 6, "Forward")
    End Sub
#End Region

#Region "m_olReportItem7_Forward"
    Private Sub m_olReportItem7_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem7.Forward
        Cancel = ProcessClick("ReportItem", 7, "Forward")
    End Sub
#End Region

#Region "m_olReportItem8_Forward"
    Private Sub m_olReportItem8_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem8.Forward
        Cancel = ProcessClick("ReportItem", 8, "Forward")
    End Sub
#End Region

#Region "m_olReportItem9_Forward"
    Private Sub m_olReportItem9_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem9.Forward
        Cancel = ProcessClick("ReportItem", 9, "Forward")
    End Sub
#End Region

#Region "m_olReportItem10_Forward"
    Private Sub m_olReportItem10_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_olReportItem10.Forward
        Cancel = ProcessClick("ReportItem", 10, "Forward")
    End Sub
#End Region

#Region "m_olReportItem1_Reply"
    Private Sub m_olReportItem1_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem1.Reply
        Cancel = ProcessClick("ReportItem", 1, "Reply")
    End Sub
#End Region

#Region "m_olReportItem2_Reply"
    Private Sub m_olReportItem2_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem2.Reply
        Cancel = ProcessClick("ReportItem", 2, "Reply")
    End Sub
#End Region

#Region "m_olReportItem3_Reply"
    Private Sub m_olReportItem3_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem3.Reply
        Cancel = ProcessClick("ReportItem", 3, "Reply")
    End Sub
#End Region

#Region "m_olReportItem4_Reply"
    Private Sub m_olReportItem4_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem4.Reply
        Cancel = ProcessClick("ReportItem", 4, "Reply")
    End Sub
#End Region

#Region "m_olReportItem5_Reply"
    Private Sub m_olReportItem5_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem5.Reply
        Cancel = ProcessClick("ReportItem", 5, "Reply")
    End Sub
#End Region

#Region "m_olReportItem6_Reply"
    Private Sub m_olReportItem6_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem6.Reply
        Cancel = ProcessClick("ReportItem", 6, "Reply")
    End Sub
#End Region

#Region "m_olReportItem7_Reply"
    Private Sub m_olReportItem7_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem7.Reply
        Cancel = ProcessClick("ReportItem", 7, "Reply")
    End Sub
#End Region

#Region "m_olReportItem8_Reply"
    Private Sub m_olReportItem8_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem8.Reply
        Cancel = ProcessClick("ReportItem", 8, "Reply")
    End Sub
#End Region

#Region "m_olReportItem9_Reply"
    Private Sub m_olReportItem9_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem9.Reply
        Cancel = ProcessClick("ReportItem", 9, "Reply")
    End Sub
#End Region

#Region "m_olReportItem10_Reply"
    Private Sub m_olReportItem10_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem10.Reply
        Cancel = ProcessClick("ReportItem", 10, "Reply")
    End Sub
#End Region

#Region "m_olReportItem1_ReplyAll"
    Private Sub m_olReportItem1_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem1.ReplyAll
        Cancel = ProcessClick("ReportItem", 1, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem2_ReplyAll"
    Private Sub m_olReportItem2_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem2.ReplyAll
        Cancel = ProcessClick("ReportItem", 2, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem3_ReplyAll"
    Private Sub m_olReportItem3_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem3.ReplyAll
        Cancel = ProcessClick("ReportItem", 3, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem4_ReplyAll"
    Private Sub m_olReportItem4_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem4.ReplyAll
        Cancel = ProcessClick("ReportItem", 4, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem5_ReplyAll"
    Private Sub m_olReportItem5_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem5.ReplyAll
        Cancel = ProcessClick("ReportItem", 5, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem6_ReplyAll"
    Private Sub m_olReportItem6_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem6.ReplyAll
        Cancel = ProcessClick("ReportItem", 6, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem7_ReplyAll"
    Private Sub m_olReportItem7_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem7.ReplyAll
        Cancel = ProcessClick("ReportItem", 7, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem8_ReplyAll"
    Private Sub m_olReportItem8_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem8.ReplyAll
        Cancel = ProcessClick("ReportItem", 8, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem9_ReplyAll"
    Private Sub m_olReportItem9_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem9.ReplyAll
        Cancel = ProcessClick("ReportItem", 9, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem10_ReplyAll"
    Private Sub m_olReportItem10_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_olReportItem10.ReplyAll
        Cancel = ProcessClick("ReportItem", 10, "ReplyToAll")
    End Sub
#End Region

#Region "m_olReportItem1_Send"
    Private Sub m_olReportItem1_Send(ByRef Cancel As Boolean) Handles m_olReportItem1.Send
        ' Send frees and unhooks this report slot for reuse.
        m_olReportItem1 = Nothing
    End Sub
#End Region

#Region "m_olReportItem2_Send"
    Private Sub m_olReportItem2_Send(ByRef Cancel As Boolean) Handles m_olReportItem2.Send
        m_olReportItem2 = Nothing
    End Sub
#End Region

#Region "m_olReportItem3_Send"
    Private Sub m_olReportItem3_Send(ByRef Cancel As Boolean) Handles m_olReportItem3.Send
        m_olReportItem3 = Nothing
    End Sub
#End Region

#Region "m_olReportItem4_Send"
    Private Sub m_olReportItem4_Send(ByRef Cancel As Boolean) Handles m_olReportItem4.Send
        m_olReportItem4 = Nothing
    End Sub
#End Region

#Region "m_olReportItem5_Send"
    Private Sub m_olReportItem5_Send(ByRef Cancel As Boolean) Handles m_olReportItem5.Send
        m_olReportItem5 = Nothing
    End Sub
#End Region

#Region "m_olReportItem6_Send"
    Private Sub m_olReportItem6_Send(ByRef Cancel As Boolean) Handles m_olReportItem6.Send
        m_olReportItem6 = Nothing
    End Sub
#End Region

#Region "m_olReportItem7_Send"
    Private Sub m_olReportItem7_Send(ByRef Cancel As Boolean) Handles m_olReportItem7.Send
        m_olReportItem7 = Nothing
    End Sub
#End Region

#Region "m_olReportItem8_Send"
    Private Sub m_olReportItem8_Send(ByRef Cancel As Boolean) Handles m_olReportItem8.Send
        m_olReportItem8 = Nothing
    End Sub
#End Region

#Region "m_olReportItem9_Send"
    Private Sub m_olReportItem9_Send(ByRef Cancel As Boolean) Handles m_olReportItem9.Send
        m_olReportItem9 = Nothing
    End Sub
#End Region

#Region "m_olReportItem10_Send"
    Private Sub m_olReportItem10_Send(ByRef Cancel As Boolean) Handles m_olReportItem10.Send
        m_olReportItem10 = Nothing
    End Sub
#End Region

#Region "m_olReportItem1_Close"
    Private Sub m_olReportItem1_Close(ByRef Cancel As Boolean) Handles m_olReportItem1.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        ' Frees the report slot, then forces a collection and waits up to 150 milliseconds for it
        ' to complete.
        m_olReportItem1 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem1.Close")
        m_olReportItem1 = Nothing
    End Sub
#End Region

#Region "m_olReportItem2_Close"
    Private Sub m_olReportItem2_Close(ByRef Cancel As Boolean) Handles m_olReportItem2.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem2 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem2.Close")
        m_olReportItem2 = Nothing
    End Sub
#End Region

#Region "m_olReportItem3_Close"
    Private Sub m_olReportItem3_Close(ByRef Cancel As Boolean) Handles m_olReportItem3.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem3 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem3.Close")
        m_olReportItem3 = Nothing
    End Sub
#End Region

#Region "m_olReportItem4_Close"
    Private Sub m_olReportItem4_Close(ByRef Cancel As Boolean) Handles m_olReportItem4.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem4 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem4.Close")
        m_olReportItem4 = Nothing
    End Sub
#End Region

#Region "m_olReportItem5_Close"
    Private Sub m_olReportItem5_Close(ByRef Cancel As Boolean) Handles m_olReportItem5.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem5 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem5.Close")
        m_olReportItem5 = Nothing
    End Sub
#End Region

#Region "m_olReportItem6_Close"
    Private Sub m_olReportItem6_Close(ByRef Cancel As Boolean) Handles m_olReportItem6.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem6 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem6.Close")
        m_olReportItem6 = Nothing
    End Sub
#End Region

#Region "m_olReportItem7_Close"
    Private Sub m_olReportItem7_Close(ByRef Cancel As Boolean) Handles m_olReportItem7.Close
        Const myWaitForFullGCComplete As Integer = 150
        On Error GoTo ErrHandler
        m_olReportItem7 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem7.Close")
        m_olReportItem7 = Nothing
    End Sub
#End Region

#Region "m_olReportItem8_Close"
    Private Sub m_olReportItem8_Close(ByRef Cancel As Boolean) Handles m_olReportItem8.Close
        Const myWaitForFullGCComplete As Integer = 150
        On Error GoTo ErrHandler
        m_olReportItem8 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem8.Close")
        m_olReportItem8 = Nothing
    End Sub
#End Region

#Region "m_olReportItem9_Close"
    Private Sub m_olReportItem9_Close(ByRef Cancel As Boolean) Handles m_olReportItem9.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem9 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem9.Close")
        m_olReportItem9 = Nothing
    End Sub
#End Region

#Region "m_olReportItem10_Close"
    Private Sub m_olReportItem10_Close(ByRef Cancel As Boolean) Handles m_olReportItem10.Close
        Const myWaitForFullGCComplete As Integer = 150 'AR32171
        On Error GoTo ErrHandler
        m_olReportItem10 = Nothing
        GC.Collect() 'AR32171
        Dim gcStatus As GCNotificationStatus 'AR32171
        gcStatus = GC.WaitForFullGCComplete(myWaitForFullGCComplete)
        Exit Sub
ErrHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.ReportItem10.Close")
        m_olReportItem10 = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Resolves FullPath in a Redemption session and compares the folder's entry and store ids with
    ''' myFolder. Returns True only when both ids already match. When the path resolves to a folder
    ''' with other ids, myFolder takes those ids and FixedIt is set True, but the result is still
    ''' False. Callers therefore have to read FixedIt to see the update. An empty or unresolved path
    ''' shows the "missing" messages and returns False. olApp defaults to Nothing; then the first
    ''' call raises and the error path runs.
    ''' </summary>
    Public Function CheckAndFixFolder(ByRef myFolder As ElnetoShared.CFolder, ByRef FixedIt As Boolean, ByVal FullPath As String, Optional ByVal olApp As Microsoft.Office.Interop.Outlook.Application = Nothing) As Boolean
        On Error GoTo ErrHandler
        Dim myNamespace As Outlook.NameSpace
        Dim myRdoSession As Redemption.RDOSession
        Dim exchangePublicFolder As Redemption.RDOFolder
        myNamespace = olApp.GetNamespace("MAPI")
        myRdoSession = CreateObject("SSOutlook.SSRDOSession")
        ' The Redemption session shares Outlook's MAPI session through MAPIOBJECT, so
        ' GetFolderFromPath sees the same stores as Outlook.
        myRdoSession.MAPIOBJECT = myNamespace.MAPIOBJECT

        myNamespace = Nothing

        ' Length is tested as a number, so any nonzero length counts as a path and an empty string
        ' skips the lookup.
        If FullPath.Length Then
            exchangePublicFolder = myRdoSession.GetFolderFromPath(FullPath)
            If exchangePublicFolder IsNot Nothing Then
                ' Both ids must match; a folder with the same entry id but a different store id
                ' counts as a change and both ids are overwritten.
                If exchangePublicFolder.EntryID = myFolder.EntryId And exchangePublicFolder.StoreID = myFolder.StoreId Then
                    YSUtil_MsgBox("Folder " & FullPath & " found.", MsgBoxResult.Ok, "AddEmailAddress.CheckAndFixFolder")
                    WriteToLog("CheckAndFixFolder", "Folder " & FullPath & " found.")
                    Return True
                Else
                    YSUtil_MsgBox("Folder " & FullPath & " fixed.", MsgBoxResult.Ok, "AddEmailAddress.CheckAndFixFolder")
                    myFolder.EntryId = exchangePublicFolder.EntryID
                    myFolder.StoreId = exchangePublicFolder.StoreID
                    FixedIt = True
                End If
            End If
        Else
            exchangePublicFolder = Nothing
        End If
        ' Reached both for an empty path and for a path that did not resolve; two boxes appear,
        ' one through YSUtil_MsgBox and one through MessageBox with a warning icon.
        If exchangePublicFolder Is Nothing Then
            YSUtil_MsgBox("Folder " & FullPath & " missing.", MsgBoxResult.Ok, "AddEmailAddress.CheckAndFixFolder")
            MessageBox.Show("Folder " & FullPath & " missing.", "Folder Path Not found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        myRdoSession = Nothing
        Return False

ErrHandler:
        ' On an error the folder variable may still be Nothing, so the missing messages can appear
        ' before the error message.
        If exchangePublicFolder Is Nothing Then
            YSUtil_MsgBox("Folder " & FullPath & " missing.", MsgBoxResult.Ok, "AddEmailAddress.CheckAndFixFolder")
            MessageBox.Show("Folder " & FullPath & " missing.", "Folder Path Not found", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "AddEmailAddress.CheckAndFixFolder")

        Return False
    End Function

#End Region

End Class

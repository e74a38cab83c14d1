' Serves as the AddEmailAddress property page that a host drives through IModulePropAPI. SetHost
' stores the host, then LoadValues and LoadCategories fill the controls from the VB per-user
' settings store while m_initializing keeps those control events from marking the page dirty.
' After that, every edit goes through SetDirty, which sets m_isDirty and calls the host's
' OnStatusChange. Apply writes the pending values and sends refresh messages to the module only
' for the settings that changed. The folder-list pickers write their lists to settings at once,
' not at Apply. Scan Now reads saved mail folders and adds contacts for addresses not yet known,
' while mouse-over handlers route help text to the host through HandleMouseMove.
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region

#Region "Imports Statements"
Imports System.Collections.ObjectModel
Imports AddEmailAddress.AddEmailAddressShared.AddEmailAddressRoutines
Imports HookLibrary.KeyStroke
Imports ElnetoShared
Imports ElnetoInterfaceEngine
#End Region

''' <summary>
''' The ProgId attribute gives the control a fixed COM ProgID, so it can be registered and created
''' by that name. The members of IModulePropAPI are the only public entry points besides LoadValues.
''' </summary>
<System.Runtime.InteropServices.ProgId("UC1_NET.UC1")> Public Class UC1
    Implements ElnetoInterfaceEngine.IModulePropAPI

#Region "Private Class Variables"
    ''' <summary>
    ''' This is a settings key name, not a keystroke. Apply saves the previous keystroke text under
    ''' this key just before it sends the hotkey refresh message.
    ''' </summary>
    Private Const m_oldHotkeyKeystroke As String = "OldKeystroke"
    ''' <summary>
    ''' These three texts are message bodies passed to engine.YSSendMessageToModule for the
    ''' AddEmailAddress module. Apply sends each one only when the setting it covers differs from
    ''' the stored value.
    ''' </summary>
    Private Const m_msgRefreshHotkey As String = "RefreshHotkey"
    Private Const m_msgRefreshExplorerButton As String = "RefreshExplorerButton"
    Private Const m_msgRefreshInspectorButton As String = "RefreshInspectorButton"
    ''' <summary>
    ''' The host is late-bound. With Option Strict Off, calls such as OnStatusChange, ChooseHotkey,
    ''' OutlookApplication, engine and SetHotHelp are resolved at run time. It stays Nothing until
    ''' SetHost runs, and HandleMouseMove and SetDirty check for that.
    ''' </summary>
    Private m_host As Object
    ''' <summary>
    ''' This flag is set by SetDirty and by the scan-folder picker, and cleared by SetHost,
    ''' UserControl_Show and Apply. Scan Now refuses to run while it is set.
    ''' </summary>
    Private m_isDirty As Boolean
    ''' <summary>
    ''' While this is True, SetDirty ignores control change events. The loaders raise it around the
    ''' code that assigns control values from settings.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' These four fields hold the contacts folder chosen with cmdStoreContactsFolder. They are
    ''' written to settings only by Apply, and only when an entry id is held.
    ''' </summary>
    Private m_entryId As String
    Private m_storeId As String
    Private m_folderName As String
    Private m_folderFullPath As String
    Private m_receiveEntryId As String
    Private m_receiveStoreId As String
    Private m_receiveFolderName As String
    ''' <summary>
    ''' Holds the folders to check, keyed by EntryId &amp; ":" &amp; StoreId. LoadValues rebuilds it
    ''' from settings, and PickOutlookFolders is handed this same instance by both exclusion
    ''' pickers.
    ''' </summary>
    Private m_exclusionFolderList As Dictionary(Of String, CFolder)
    ''' <summary>
    ''' Holds the scan folders and is handed to PickOutlookFolders by the scan pickers. LoadValues
    ''' resets it to an empty dictionary, and ScanNow reads the scan folders from settings rather
    ''' than from this list.
    ''' </summary>
    Private m_synchronizeFolderList As Dictionary(Of String, CFolder)
    ''' <summary>
    ''' Holds the name of the control whose help was last sent to the host, so that repeated
    ''' MouseMove events over one control do not resend the same text.
    ''' </summary>
    Private m_lastHotHelp As String
    ''' <summary>
    ''' Always emptied by RefreshErrorState, then passed to the host with every help text.
    ''' </summary>
    Private m_errorState As String
    ''' <summary>
    ''' Maps control names to help text. LoadHelpText builds it from m_langStrings on Load.
    ''' </summary>
    Private m_helpTexts As Dictionary(Of String, String)
    ''' <summary>
    ''' Language strings keyed by number text, filled by YSUtil_LoadLanguageStrings in
    ''' UserControl_Show before any lookup uses them.
    ''' </summary>
    Private m_langStrings As Dictionary(Of String, String)
    ''' <summary>
    ''' Holds the working hotkey. LoadValues sets it from settings, the hotkey chooser replaces it,
    ''' and Apply saves its ToString form.
    ''' </summary>
    Private m_hotkeyKeystroke As HookLibrary.KeyStroke
    ''' <summary>
    ''' Starts True, so the first LoadValues checks and repairs each saved folder to check.
    ''' LoadValues then sets it to False, so later loads on the same instance skip that Outlook
    ''' work.
    ''' </summary>
    Private m_CheckFolderList As Boolean = True
#End Region

    ''' <summary>
    ''' During initialization the dirty flag and the host notification are both skipped, but the
    ''' error state is still refreshed.
    ''' </summary>
    Private Sub SetDirty()
        If Not m_initializing Then
            m_isDirty = True
            If Not m_host Is Nothing Then m_host.OnStatusChange()
        End If
        ' Runs on every call, so the host's help and error display is reset even while the loaders
        ' are assigning control values.
        RefreshErrorState()
    End Sub

    ''' <summary>
    ''' The combo handles both TextChanged and SelectedValueChanged, so typing a category and
    ''' picking one from the list both mark the page dirty.
    ''' </summary>
    Private Sub cboDefaultCategory_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboDefaultCategory.TextChanged
        SetDirty()
    End Sub

    Private Sub cboDefaultCategory_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDefaultCategory.SelectedValueChanged
        SetDirty()
    End Sub


    ''' <summary>
    ''' All CheckStateChanged handlers route through SetDirty. That keeps the initialization guard
    ''' and the host notification in one place.
    ''' </summary>
    Private Sub chkCopyCategories_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCopyCategories.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableHotkey_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableHotkey.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableHotkey_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableHotkey.MouseMove
        HandleMouseMove(chkEnableHotkey.Name)
    End Sub

    Private Sub chkEnableInspectorButton_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableInspectorButton.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableOnReply_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableOnReply.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableOnSend_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableOnSend.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableExplorerButton_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableExplorerButton.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkIndividual_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIndividual.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkDisplayBeforeSaving_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayBeforeSaving.CheckStateChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Sends the current keystroke to the host's chooser. The result is kept, shown and marked
    ''' dirty only when the host returns Ok.
    ''' </summary>
    Private Sub cmdChooseHotkeys_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseHotkeys.Click
        Dim returnValue As MsgBoxResult
        Dim newKeystroke As HookLibrary.KeyStroke = m_hotkeyKeystroke
        returnValue = m_host.ChooseHotkey("AddEmailAddress", newKeystroke)
        If (returnValue = MsgBoxResult.Ok) Then
            m_hotkeyKeystroke = newKeystroke
            ' The label shows the display text from CYSUtil, not the raw keystroke. Apply saves
            ' the keystroke's own ToString form.
            lblHotkey.Text = CYSUtil.YSUtil_GetHotkeyDisplayText(newKeystroke)
            SetDirty()
        End If
    End Sub

    Private Sub cmdChooseHotkeys_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseHotkeys.MouseMove
        HandleMouseMove(cmdChooseHotkeys.Name)
    End Sub

    ''' <summary>
    ''' Picks a single folder to check and saves the whole exclusion list to settings at once. The
    ''' folder's FolderPath is saved with it so LoadValues can later repair its ids.
    ''' </summary>
    Private Sub cmdChooseSingleFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseSingleFolder.Click
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim extMapiProps As CExtendedMAPIProperties
        extMapiProps = New CExtendedMAPIProperties()
        Dim i As Integer           'Counter variable
        Dim msg As String
        msg = "Select the contact folder to check before adding the email address:"
        ' False requests single selection. The dictionary is passed in, and when picked is True
        ' the loop below treats its contents as the chosen folders.
        Dim picked As Boolean = extMapiProps.PickOutlookFolders(oApp, False, m_exclusionFolderList, msg, "")
        extMapiProps = Nothing
        If picked Then
            lstFolderName.ClearItems()
            ' The count is written before the per-folder keys. LoadValues reads only indexes 0 to
            ' count-1, so keys left behind by an earlier, longer list are never read.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderCount", CStr(m_exclusionFolderList.Count))
            ' Now write each folder
            For Each pair As KeyValuePair(Of String, CFolder) In m_exclusionFolderList
                Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
                Dim theName As String = pair.Value.Name
                Dim theEntryId As String = pair.Value.EntryId
                Dim theStoreId As String = pair.Value.StoreId
                ' Each folder is stored under indexed keys starting at 0. For example, two folders
                ' give ExclusionFolderName0/EntryId0/StoreId0/FullFolderPath0, then the same names
                ' ending in 1.
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderName" & CStr(i), theName)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderEntryId" & CStr(i), theEntryId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderStoreId" & CStr(i), theStoreId)
                ' Looks up the live folder so its FolderPath can be saved. LoadValues passes that
                ' path to CheckAndFixFolder.
                olFolder = GetOutlookFolder(theEntryId, theStoreId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFullFolderPath" & CStr(i), olFolder.FolderPath)
                olFolder = Nothing
                lstFolderName.AddItem(theName)
                ' Marks the page dirty once per folder. If the picked list is empty, the count 0
                ' is saved but the page is not marked dirty.
                SetDirty()
                i = i + 1
            Next
        Else
            ' The user decided not to make a change to the folder list.  That's OK.
        End If
        oApp = Nothing
    End Sub

    ''' <summary>
    ''' Does the same as the single-folder picker but passes True to PickOutlookFolders, which
    ''' permits choosing several folders. The settings keys and save order are identical.
    ''' </summary>
    Private Sub cmdChooseMultiFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseMultiFolder.Click
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim extMapiProps As CExtendedMAPIProperties
        extMapiProps = New CExtendedMAPIProperties()
        Dim i As Integer           'Counter variable
        Dim msg As String
        msg = "Select the contact folders to check before adding the email address:"
        Dim picked As Boolean = extMapiProps.PickOutlookFolders(oApp, True, m_exclusionFolderList, msg, "")
        extMapiProps = Nothing
        If picked Then
            lstFolderName.ClearItems()
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderCount", CStr(m_exclusionFolderList.Count))
            ' Now write each folder
            For Each pair As KeyValuePair(Of String, CFolder) In m_exclusionFolderList
                Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
                Dim theName As String = pair.Value.Name
                Dim theEntryId As String = pair.Value.EntryId
                Dim theStoreId As String = pair.Value.StoreId
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderName" & CStr(i), theName)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderEntryId" & CStr(i), theEntryId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderStoreId" & CStr(i), theStoreId)
                olFolder = GetOutlookFolder(theEntryId, theStoreId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFullFolderPath" & CStr(i), olFolder.FolderPath)
                olFolder = Nothing
                lstFolderName.AddItem(theName)
                SetDirty()
                i = i + 1
            Next
        Else
            ' The user decided not to make a change to the folder list.  That's OK.
        End If
        oApp = Nothing
    End Sub

#Region "Routine to get Outlook folder from entryId and StoreID"
    ''' <summary>
    ''' Resolves a folder from its entry id. The first try uses the entry id alone, and the store id
    ''' is added only when that returns Nothing.
    ''' </summary>
    Private Function GetOutlookFolder(ByRef EntryId As String, ByRef StoreId As String) As Microsoft.Office.Interop.Outlook.MAPIFolder
        ' With Resume Next, a failure in either lookup moves on to the next line. If neither
        ' lookup succeeds, the function returns Nothing.
        On Error Resume Next

        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim oMAPI As Microsoft.Office.Interop.Outlook.NameSpace
        oMAPI = oApp.GetNamespace("MAPI")
        Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        olFolder = oMAPI.GetFolderFromID(EntryId)
        If olFolder Is Nothing Then olFolder = oMAPI.GetFolderFromID(EntryId, StoreId)
        ' Clears any error left by the lookups so that it does not reach the caller through the
        ' Err object.
        Err.Clear()

        GetOutlookFolder = olFolder
        olFolder = Nothing
        oMAPI = Nothing
        oApp = Nothing
    End Function
#End Region

    ''' <summary>
    ''' Picks a single scan folder and saves the list under the unprefixed
    ''' FolderCount/FolderName/FolderEntryId/FolderStoreId keys, which ScanNow reads. No full path
    ''' is stored for scan folders.
    ''' </summary>
    Private Sub cmdScanChooseSingleFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScanChooseSingleFolder.Click
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim extMapiProps As CExtendedMAPIProperties
        extMapiProps = New CExtendedMAPIProperties()
        Dim i As Integer           'Counter variable
        Dim msg As String
        msg = "Choose the folder(s) to scan for email addresses to convert to contacts"
        Dim picked As Boolean = extMapiProps.PickOutlookFolders(oApp, False, m_synchronizeFolderList, msg, "")
        extMapiProps = Nothing
        If picked Then
            lstScanFolderName.ClearItems()
            ' These keys are indexed from 0 like the exclusion keys, and ScanNow reads them back
            ' up to this count.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderCount", CStr(m_synchronizeFolderList.Count))
            ' Now write each folder
            For Each pair As KeyValuePair(Of String, CFolder) In m_synchronizeFolderList
                Dim theName As String = pair.Value.Name
                Dim theEntryId As String = pair.Value.EntryId
                Dim theStoreId As String = pair.Value.StoreId
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderName" & CStr(i), theName)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderEntryId" & CStr(i), theEntryId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderStoreId" & CStr(i), theStoreId)
                lstScanFolderName.AddItem(theName)
                SetDirty()
                i = i + 1
            Next
            ' Marks the page dirty even when the picked list is empty and the loop never ran.
            ' Unlike SetDirty, it skips both the initialization check and the host notification.
            m_isDirty = True
        Else
            ' The user decided not to make a change to the folder list for processing.  That's OK.
        End If
        oApp = Nothing
    End Sub

    ''' <summary>
    ''' Does the same as the single scan-folder picker but passes True to allow multiple selection.
    ''' It has no extra dirty assignment after the loop.
    ''' </summary>
    Private Sub cmdScanChooseMultipleFolder_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdScanChooseMultipleFolder.Click
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim extMapiProps As CExtendedMAPIProperties
        extMapiProps = New CExtendedMAPIProperties()
        Dim i As Integer           'Counter variable
        Dim msg As String
        msg = "Choose the folder(s) to scan for email addresses to convert to contacts"
        Dim picked As Boolean = extMapiProps.PickOutlookFolders(oApp, True, m_synchronizeFolderList, msg, "")
        extMapiProps = Nothing
        If picked Then
            lstScanFolderName.ClearItems()
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderCount", CStr(m_synchronizeFolderList.Count))
            ' Now write each folder
            For Each pair As KeyValuePair(Of String, CFolder) In m_synchronizeFolderList
                Dim theName As String = pair.Value.Name
                Dim theEntryId As String = pair.Value.EntryId
                Dim theStoreId As String = pair.Value.StoreId
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderName" & CStr(i), theName)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderEntryId" & CStr(i), theEntryId)
                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderStoreId" & CStr(i), theStoreId)
                lstScanFolderName.AddItem(theName)
                SetDirty()
                i = i + 1
            Next
        Else
            ' The user decided not to make a change to the folder list for processing.  That's OK.
        End If
        oApp = Nothing
    End Sub

    ''' <summary>
    ''' Frame and label hover handlers pass the control's Name, which is the key that LoadHelpText
    ''' used in m_helpTexts.
    ''' </summary>
    Private Sub frmAdvancedOptions_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmAdvancedOptions.MouseMove
        HandleMouseMove(frmAdvancedOptions.Name)
    End Sub

    Private Sub frmFoldersToCheck_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmFoldersToCheck.MouseMove
        HandleMouseMove(frmFoldersToCheck.Name)
    End Sub

    Private Sub frmFolderToStore_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmFolderToStore.MouseMove
        HandleMouseMove(frmFolderToStore.Name)
    End Sub

    Private Sub frmScanNowFolders_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmScanNowFolders.MouseMove
        HandleMouseMove(frmScanNowFolders.Name)
    End Sub

    Private Sub frmScanNowProgress_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmScanNowProgress.MouseMove
        HandleMouseMove(frmScanNowProgress.Name)
    End Sub

    Private Sub frmWhenToScan_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles frmWhenToScan.MouseMove
        HandleMouseMove(frmWhenToScan.Name)
    End Sub

    Private Sub lblHotkey_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblHotkey.MouseMove
        HandleMouseMove(lblHotkey.Name)
    End Sub

    ''' <summary>
    ''' The progress bar has no entry in m_helpTexts, so the help lookup is made with a name that
    ''' LoadHelpText never added.
    ''' </summary>
    Private Sub ProgressBar1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ProgressBar1.MouseMove
        HandleMouseMove(ProgressBar1.Name)
    End Sub

    ''' <summary>
    ''' The folder name text box also changes when a folder is chosen or loaded. During loading, the
    ''' m_initializing guard keeps that from marking the page dirty.
    ''' </summary>
    Private Sub txtStoreContactsFolder_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStoreContactsFolder.TextChanged
        SetDirty()
    End Sub


    Private Sub txtMessage_Change()
        SetDirty()
    End Sub

#Region "Delegate user to choose a folder from all mail folders"
    ''' <summary>
    ''' Lets the user choose the folder where new contacts are stored. The choice is held in fields
    ''' until Apply saves it.
    ''' </summary>
    Private Sub cmdStoreContactsFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStoreContactsFolder.Click
        On Error GoTo ErrHandler

        Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        Dim oMAPI As Microsoft.Office.Interop.Outlook.NameSpace
        oMAPI = oApp.GetNamespace("MAPI")
        ' Outlook's PickFolder returns Nothing when the dialog is cancelled, and in that case
        ' nothing changes.
        olFolder = oMAPI.PickFolder()
        If Not olFolder Is Nothing Then
            ' Does the folder accept contacts?
            If olFolder.DefaultItemType <> Microsoft.Office.Interop.Outlook.OlItemType.olContactItem Then
                ' A folder whose default item type is not contacts is rejected, and the earlier
                ' choice stays in place.
                MsgBox("Warning: This folder will not accept contacts, and cannot be used." & vbCrLf & "Please select another one.", vbMsgBoxSetForeground Or vbOKOnly, "AddEmailAddress.PickFolder")
            Else
                ' Only the fields and the text box are updated here. GetContactFolder reads the
                ' AddEmailAddressFolder* settings, so the new folder is used by a scan only after
                ' Apply.
                m_entryId = olFolder.EntryID
                m_storeId = olFolder.StoreID
                m_folderName = olFolder.Name
                m_folderFullPath = olFolder.FullFolderPath
                txtStoreContactsFolder.Text = m_folderName
                SetDirty()
            End If
        End If
        ' Focus goes back to the button whether or not a folder was picked.
        cmdStoreContactsFolder.Focus()
        olFolder = Nothing
        oMAPI = Nothing
        oApp = Nothing
        Exit Sub

' Any Outlook error is shown to the user and cleared, and the earlier folder choice is kept.
ErrHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.cmdStoreContactsFolder")
        Err.Clear()
        Exit Sub
    End Sub
#End Region

#Region "Start to scan for addresses"
    ''' <summary>
    ''' Starts a scan only when nothing is pending. ScanNow reads the folders and the contacts
    ''' folder from saved settings, not from the form.
    ''' </summary>
    Private Sub cmdScanNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScanNow.Click
        On Error GoTo ErrHandler

        ' While the page is dirty, a contacts folder chosen here may not be saved yet, and a scan
        ' would use the older saved folder.
        If m_isDirty Then
            MsgBox("You must Apply your settings before continuing.", vbOKOnly, "Changes not saved")
        Else
            ScanNow()
        End If

        Exit Sub

ErrHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.cmdScanNow_Click")
        Err.Clear()
        Exit Sub
    End Sub
#End Region

    ''' <summary>
    ''' Fills the category combo from the Outlook categories and selects the saved default. It
    ''' raises m_initializing so that filling the combo does not mark the page dirty.
    ''' </summary>
    Private Sub LoadCategories()
        Dim olNameSpace As Microsoft.Office.Interop.Outlook.NameSpace
        Dim olCategories As Microsoft.Office.Interop.Outlook.Categories
        Dim oApp As Microsoft.Office.Interop.Outlook.Application
        Dim I As Integer
        Dim strCurrentCategory As String

        m_initializing = True

        ' AddItem mode lets the C1 combo be filled row by row with AddItem instead of being bound
        ' to data.
        cboDefaultCategory.DataMode = C1.Win.C1List.DataModeEnum.AddItem
        cboDefaultCategory.ExtendRightColumn = True

        cboDefaultCategory.ClearItems()

        If Not m_host Is Nothing Then
            oApp = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
            olNameSpace = oApp.GetNamespace("MAPI")
            olCategories = olNameSpace.Categories

            ' We're going to load from the bottom up, so the number of the
            ' colors that the user sees matches the index used by other applications
            cboDefaultCategory.AddItem("(none)")
            ' Walks from Count down to 1 after "(none)". With three categories A, B and C at
            ' indexes 1 to 3, the rows are (none), C, B, A.
            For I = olCategories.Count To 1 Step -1
                strCurrentCategory = olCategories(I).Name
                cboDefaultCategory.AddItem(strCurrentCategory)
            Next I

            olCategories = Nothing
            olNameSpace = Nothing
            oApp = Nothing
        End If

        ' Apply saves "(none)" as an empty value. The "(none)" default here applies only when the
        ' key has never been saved.
        cboDefaultCategory.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "DefaultCategory", "(none)")

        ' Clearing this flag ends initialization for the whole page. When called from SetHost,
        ' this also ends the guard that LoadValues started.
        m_initializing = False
    End Sub

    ''' <summary>
    ''' Runs on the Load event. Language strings must be loaded first, because both LoadHelpText and
    ''' SetControlsWithLocalStrings look up m_langStrings.
    ''' </summary>
    Private Sub UserControl_Show() Handles MyBase.Load
        ' Guards the control text changes made below, so that setting captions cannot mark the
        ' page dirty.
        m_initializing = True
        CYSUtil.YSUtil_SetTheme(Me)
        Me.vsIndexTab1.SelectedIndex = 0
        CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "AddEmailAddress")

        ' Define hot help texts for status bar display
        LoadHelpText()

        ' Populate controls
        SetControlsWithLocalStrings()

        ' Clears any dirty state left from before Load, so the page starts clean.
        m_isDirty = False
        m_initializing = False
    End Sub

    Private Sub UserControl_Terminate()
        m_synchronizeFolderList = Nothing
        m_helpTexts = Nothing
        m_host = Nothing
    End Sub

#Region "Implementation of IModulePropAPI"

    ''' <summary>
    ''' Called by the host to attach the page. The host must be stored before LoadValues and
    ''' LoadCategories, because both call m_host.OutlookApplication.
    ''' </summary>
    Public Sub SetHost(ByRef theHost As Object) Implements ElnetoInterfaceEngine.IModulePropAPI.SetHost
        m_isDirty = False
        m_initializing = True
        m_host = theHost
        ' LoadValues clears m_initializing at its end, so the flag is raised again by
        ' LoadCategories. The dirty flag is cleared once more below.
        LoadValues()
        RefreshErrorState()
        LoadCategories()
        ' Discards any dirty state set by events raised while the values loaded, so the page opens
        ' clean for the host.
        m_isDirty = False
        m_initializing = False
    End Sub

    ''' <summary>
    ''' The host reads this after OnStatusChange to learn whether there is unapplied work.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Dirty
        Get
            Return m_isDirty
        End Get
    End Property

    ''' <summary>
    ''' Enables or disables each direct child control through late binding. Controls nested inside a
    ''' container follow that container's Enabled state.
    ''' </summary>
    Public WriteOnly Property Enabled As Boolean Implements ElnetoInterfaceEngine.IModulePropAPI.Enabled
        Set(Value As Boolean)
            Dim obj
            For Each obj In Me.Controls
                obj.Enabled = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Saves the page's settings, compares the button and hotkey settings with the stored values,
    ''' and sends one refresh message per changed item. It clears the dirty flag at the end.
    ''' </summary>
    Public Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
        Dim engine As ElnetoInterfaceEngine.IEngineAPI
        Dim oldHotkeyKeystroke As String
        Dim oldEnableInspectorButton As Integer
        Dim oldEnableExplorerButton As Integer
        Dim oldEnableHotkey As Integer

        ' CheckState is saved as its integer text: 0 for unchecked, 1 for checked, 2 for
        ' indeterminate.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnReply", CStr(chkEnableOnReply.CheckState))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableOnSend", CStr(chkEnableOnSend.CheckState))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "Individual", CStr(chkIndividual.CheckState))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "DisplayBeforeSaving", CStr(chkDisplayBeforeSaving.CheckState))

        ' The contacts folder keys are written only when a folder id is held, so the four keys are
        ' saved together or not at all.
        If m_entryId <> "" Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderEntryId", m_entryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderStoreId", m_storeId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderName", m_folderName)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderFullPath", m_folderFullPath)
        End If

        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "CopyCategories", CStr(chkCopyCategories.CheckState))

        ' "(none)" is stored as an empty value, so the combo's placeholder row is never saved as a
        ' category name.
        If cboDefaultCategory.Text = "(none)" Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "DefaultCategory", "")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "DefaultCategory", cboDefaultCategory.Text)
        End If

        engine = m_host.engine
        ' Each old value is read before its new value is saved, because the comparisons below need
        ' the stored state. Option Strict Off converts the setting text to Integer.
        oldEnableInspectorButton = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableInspectorButton", CStr(1))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableInspectorButton", CStr(chkEnableInspectorButton.CheckState))
        oldEnableExplorerButton = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableExplorerButton", CStr(1))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableExplorerButton", CStr(chkEnableExplorerButton.CheckState))
        oldEnableHotkey = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", CStr(0))
        ' The old keystroke is captured before the new one is saved, so it can be kept under
        ' OldKeystroke.
        oldHotkeyKeystroke = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", "")
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "EnableHotkey", CStr(chkEnableHotkey.CheckState))

        ' Uses ToString as the stored form. LoadValues turns this text back into a keystroke with
        ' YSUtil_ConvertToHotkey.
        Dim keystrokeString As String = m_hotkeyKeystroke.ToString()
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "HotkeyKeystroke", keystrokeString)

        ' Either a change to the enable flag or a different keystroke triggers the refresh. For
        ' example, if old 0 becomes 1, or "F2" becomes another key, the message is sent. Or
        ' evaluates both sides.
        If oldEnableHotkey <> chkEnableHotkey.CheckState Or oldHotkeyKeystroke <> keystrokeString Then
            ' Saved before the message is sent, so the previous keystroke is already stored when
            ' the module receives RefreshHotkey.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", m_oldHotkeyKeystroke, oldHotkeyKeystroke)
            engine.YSSendMessageToModule("AddEmailAddress", m_msgRefreshHotkey)
        End If

        ' Compares stored and current states. For example, stored 1 and unchecked 0 differ, so
        ' RefreshExplorerButton is sent. The inspector check below works the same way.
        If oldEnableExplorerButton <> chkEnableExplorerButton.CheckState Then
            engine.YSSendMessageToModule("AddEmailAddress", m_msgRefreshExplorerButton)
        End If

        If oldEnableInspectorButton <> chkEnableInspectorButton.CheckState Then
            engine.YSSendMessageToModule("AddEmailAddress", m_msgRefreshInspectorButton)
        End If

        engine = Nothing

        ' Cleared only after all writes and messages. Folder lists saved by the pickers were
        ' already written and need no action here.
        m_isDirty = False
    End Sub

    ''' <summary>
    ''' Reads every setting into the controls and fields and rebuilds the folder-to-check
    ''' dictionary. It sets m_initializing itself, so it can be called alone.
    ''' </summary>
    Public Sub LoadValues()

        Dim i As Integer
        Dim NoOfListItems As Integer
        Dim folderName As String, folderEntryId As String, folderStoreId As String, folderFullPath As String
        Dim folder As CFolder

        m_initializing = True

        ' With Option Strict Off, the setting text is converted to the CheckState enum, where "0"
        ' means unchecked and "1" means checked.
        chkEnableOnReply.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "EnableOnReply", "0")
        chkEnableOnSend.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "EnableOnSend", "0")
        chkEnableInspectorButton.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "EnableInspectorButton", "1")
        chkEnableExplorerButton.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "EnableExplorerButton", "1")
        chkEnableHotkey.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "EnableHotkey", CStr(0))
        ' The default is the integer text of Keys.F2, so the hotkey falls back to F2 when nothing
        ' has been saved.
        Dim HotkeyString As String = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "HotkeyKeystroke", CStr(System.Windows.Forms.Keys.F2))
        m_hotkeyKeystroke = CYSUtil.YSUtil_ConvertToHotkey(HotkeyString)
        lblHotkey.Text = CYSUtil.YSUtil_GetHotkeyDisplayText(m_hotkeyKeystroke)
        chkIndividual.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "Individual", "1")
        chkDisplayBeforeSaving.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "DisplayBeforeSaving", "0")
        ' These fields start as the saved contacts folder, so Apply rewrites the same values
        ' unless a new folder is picked.
        m_entryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderEntryId", "")
        m_storeId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderStoreId", "")
        m_folderName = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderName", "")
        m_folderFullPath = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderFullPath", "")
        txtStoreContactsFolder.Text = m_folderName
        lstFolderName.ColumnHeaders = False
        lstFolderName.ExtendRightColumn = True
        lstFolderName.ClearItems()
        ' How many folders are there now?
        NoOfListItems = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderCount", "0")
        ' The pickfolders() function needs a dictionary of CFolder objects, so we work with dictionaries on the form here.
        m_synchronizeFolderList = New Dictionary(Of String, CFolder)
        ' Both dictionaries are created fresh, so repeated loads do not keep entries from an
        ' earlier load.
        m_exclusionFolderList = New Dictionary(Of String, CFolder)
        ' Shows the saved contacts folder name in parentheses, or "(Not Found)" when none is
        ' saved. ScanFolder later replaces this text with the folder being scanned.
        folderName = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderName", "Not Found")
        Me.lblFolderName.Text = "(" & folderName & ")"
        ' Reads up to the saved count. An entry with a missing name or entry id is skipped, so the
        ' list can hold fewer items than the count.
        For i = 0 To NoOfListItems - 1
            folderName = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderName" & CStr(i), "Not Found")
            If folderName <> "Not Found" Then
                folderEntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderEntryId" & CStr(i), "Not Found")
                folderStoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderStoreId" & CStr(i), "Not Found")
                folderFullPath = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFullFolderPath" & CStr(i), "Not Found")
                ' The store id and path may still be "Not Found". Only the entry id is required
                ' for an entry to be kept.
                If folderEntryId <> "Not Found" Then
                    lstFolderName.AddItem(folderName)
                    folder = New CFolder
                    folder.Name = folderName
                    folder.EntryId = folderEntryId
                    folder.StoreId = folderStoreId
                    ' Only on the first load of this instance is each folder checked against its
                    ' saved full path, and then only if a path was saved.
                    If m_CheckFolderList Then
                        If folderFullPath <> "Not Found" Then
                            Dim isDirty As Boolean = False
                            Dim oAddEmailAddress As New AddEmailAddress.CAddEmailAddress()
                            Dim oApp As Microsoft.Office.Interop.Outlook.Application = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
                            ' CheckAndFixFolder receives the folder, a ByRef isDirty flag and the
                            ' saved path. When isDirty comes back True, the code below saves the
                            ' folder's entry and store ids again.
                            oAddEmailAddress.CheckAndFixFolder(folder, isDirty, folderFullPath, oApp)
                            ' Only the ids are rewritten, under the same index, so the name and
                            ' path keys stay as they were.
                            If isDirty Then
                                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderEntryId" & CStr(i), folder.EntryId)
                                SaveSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "ExclusionFolderStoreId" & CStr(i), folder.StoreId)
                            End If
                        End If
                    End If
                    ' The key combines the possibly repaired ids. Two saved entries with the same
                    ' pair would make Dictionary.Add throw.
                    m_exclusionFolderList.Add(folder.EntryId & ":" & folder.StoreId, folder)
                    folder = Nothing
                End If
            End If
        Next
        lstScanFolderName.ColumnHeaders = False
        lstScanFolderName.ExtendRightColumn = True
        lstScanFolderName.ClearItems()
        ' Now read in the Scan Now folders
        ' How many folders are there now?
        NoOfListItems = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderCount", "0")
        ' Read each folder up to the count
        For i = 0 To NoOfListItems - 1
            ' For scan folders only the names are read, for display. ScanNow reads their ids
            ' itself.
            folderName = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "FolderName" & CStr(i), "Not Found")
            If folderName <> "Not Found" Then
                lstScanFolderName.AddItem(folderName)
            End If
        Next
        chkCopyCategories.CheckState = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "CopyCategories", "1")

        Me.vsIndexTab1.SelectedIndex = 0

        m_initializing = False
        ' Turns off the folder check, so later LoadValues calls on this instance leave the saved
        ' ids unchanged.
        m_CheckFolderList = False

        ' GrowOnly with AutoSize lets the control enlarge to fit its content but never shrink
        ' below its design size.
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        Me.AutoSize = True
    End Sub

    ''' <summary>
    ''' Handles the ResetHelpText message by forgetting the last help control, so the next hover
    ''' sends its text again. Every message, known or not, gets "ok".
    ''' </summary>
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage
        If theMessage = "ResetHelpText" Then
            m_lastHotHelp = ""
        End If
        SendPropMessage = "ok"
    End Function


#Region "ScanNow routine"
    ''' <summary>
    ''' Scans every saved scan folder that holds mail and adds contacts for new addresses to the
    ''' contacts folder. It shows one total at the end.
    ''' </summary>
    Private Sub ScanNow()

        On Error GoTo ErrHandler

        Dim oApp As Microsoft.Office.Interop.Outlook.Application
        Dim olNameSpace As Microsoft.Office.Interop.Outlook.NameSpace
        Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim folderCount As Integer
        Dim folderPath As String
        Dim i As Short, folderName As String, folderEntryId As String, folderStoreId As String
        Dim sentItemsPosition As Integer
        Dim isSentItems As Boolean
        Dim recipientContactFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim logger As CLog
        Dim retval As Boolean
        Dim engine As ElnetoInterfaceEngine.IEngineAPI
        Dim recipientsAdded As Integer, totalRecipientsAdded As Integer
        Dim debugCalledFromLine As Integer

        oApp = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
        olNameSpace = oApp.GetNamespace("MAPI")
        ' The contacts folder is resolved once and shared by every ScanFolder call.
        recipientContactFolder = GetContactFolder()
        logger = New CLog()
        logger.SaveMessage("AddEmailAddress", "ScanNow", "Recipient Contact Folder: " & recipientContactFolder.Name, False)

        ' A saved count of 0 stops the scan before any folder work. The default "0" gives the same
        ' result when nothing has been saved.
        folderCount = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "FolderCount", "0"))
        ' These markers record the last step reached. The error handler prints the marker so a
        ' failure can be located.
        debugCalledFromLine = 24
        If folderCount = 0 Then
            MsgBox("No Outlook folders have been chosen.  Please exit and select at least one.")
            Exit Sub
        End If

        debugCalledFromLine = 26
        engine = m_host.engine
        ' Process each mail box
        For i = 0 To folderCount - 1
            ' Folders use the same 0-based indexed keys that the scan pickers write.
            folderName = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "FolderName" & CStr(i), "Not Found")
            folderEntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "FolderEntryId" & CStr(i), "Not Found")
            folderStoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", "FolderStoreId" & CStr(i), "Not Found")
            ' An entry is used only when both its name and its entry id are saved. The store id is
            ' not checked here.
            If (folderName <> "Not Found") And (folderEntryId <> "Not Found") Then
                ' The literal "Uninitialized" as an entry id is mapped to the default Inbox
                ' instead of being looked up.
                If folderEntryId = "Uninitialized" Then
                    olFolder = olNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
                Else
                    debugCalledFromLine = 28
                    olFolder = engine.YSGetFolder(folderEntryId, folderStoreId)
                End If
                debugCalledFromLine = 30
                If Not (olFolder Is Nothing) Then
                    ' Folders whose default item type is not mail are only logged and skipped.
                    If olFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Then
                        folderPath = engine.YSFolderPath(olFolder)
                        logger.SaveMessage("AddEmailAddress", "ScanNow", "Folder: " & folderPath, False)
                        ' Determine if this is the sent items folder
                        sentItemsPosition = InStr(1, folderPath, "Sent Items")
                        ' InStr returns 0 when the text is missing, and that converts to False.
                        ' For example, in a path like "\\Mailbox\Sent Items", InStr returns the
                        ' match position, which converts to True.
                        If sentItemsPosition Then
                            isSentItems = True
                        Else
                            isSentItems = False
                        End If
                        logger.SaveMessage("AddEmailAddress", "ScanNow", "Is Sent Items Folder: " & CStr(isSentItems), False)
                        ' Reset before each call, because ScanFolder fills this ByRef value only
                        ' on success.
                        recipientsAdded = 0
                        ' Messages are suppressed so that each folder does not show its own box,
                        ' and the single total appears after the loop.
                        retval = ScanFolder(olFolder, isSentItems, recipientContactFolder, recipientsAdded, True)
                        ' A failed folder adds nothing to the total. The other folders are still
                        ' scanned.
                        If retval = False Then
                            logger.SaveMessage("AddEmailAddress", "ScanNow", "Failed during scan of folder", False)
                        Else
                            totalRecipientsAdded = totalRecipientsAdded + recipientsAdded
                        End If
                    Else
                        logger.SaveMessage("AddEmailAddress", "ScanNow", "Folder " & olFolder.Name & " does not contain mail items", False)
                    End If
                End If
                olFolder = Nothing
            End If
        Next
        Me.lblFolderName.Text = "Done"

        ' Lets the label and the progress bar repaint before the modal summary box appears.
        System.Windows.Forms.Application.DoEvents()

        MsgBox("Added " & CStr(totalRecipientsAdded) & " new contacts to " & recipientContactFolder.Name, , "Scan Now")

        engine = Nothing
        recipientContactFolder = Nothing
        olNameSpace = Nothing
        oApp = Nothing

        ' Creates a COM object by ProgID through late binding and calls its Cleanup. This runs
        ' only on the normal path, not on the error path.
        Dim objMapiUtils = CreateObject("SSOutlook.SSMAPIUtils")
        objMapiUtils.Cleanup()
        objMapiUtils = Nothing
        Exit Sub

' Shows the last debugCalledFromLine marker and ends the scan. Any folders not yet scanned are
' skipped.
ErrHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred during processing at line number " & CStr(debugCalledFromLine) & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "")
        oApp = Nothing
        Exit Sub
    End Sub
#End Region

#Region "Get Contact folder"
    ''' <summary>
    ''' Resolves the configured contacts folder from its saved ids, falls back to the default
    ''' Contacts folder, and logs which folder was chosen.
    ''' </summary>
    Private Function GetContactFolder() As Microsoft.Office.Interop.Outlook.MAPIFolder
        On Error GoTo ErrHandler

        Dim oApp As Microsoft.Office.Interop.Outlook.Application
        Dim oMAPI As Microsoft.Office.Interop.Outlook.NameSpace
        Dim olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim EntryId As String
        Dim StoreId As String
        Dim engine As ElnetoInterfaceEngine.IEngineAPI

        ' Get the entryId and storeId of the configured contact folder
        EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderEntryId", "")
        StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "AddEmailAddressFolderStoreId", "")
        engine = m_host.engine
        ' Uses the ids saved by Apply, so a folder picked but not yet applied has no effect here.
        olFolder = engine.YSGetFolder(EntryId, StoreId)
        engine = Nothing
        ' Any folder that the engine cannot find falls back to the default Contacts folder.
        If olFolder Is Nothing Then
            ' Can't find the specified contact folder, so just use the default contact folder
            oApp = CType(m_host.OutlookApplication, Microsoft.Office.Interop.Outlook.Application)
            oMAPI = oApp.GetNamespace("MAPI")
            olFolder = oMAPI.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
            oMAPI = Nothing
            oApp = Nothing
        End If
        If olFolder Is Nothing Then
            WriteToLog("GetContactFolder", "User contact folder not found")
        Else
            WriteToLog("GetContactFolder", "User contact folder name: " & olFolder.Name)
        End If
        GetContactFolder = olFolder
        olFolder = Nothing
        oMAPI = Nothing
        Exit Function

' On an error, the failure is shown, and the function returns Nothing because the return value was
' never assigned.
ErrHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "AddEmailAddress.GetContactFolder")
        Exit Function

    End Function
#End Region

#Region "Scan through an Outlook folder and process any unregistered recipients"
    ''' <summary>
    ''' Walks every item in the folder, gathers names and addresses, drops those that already have
    ''' contacts, and adds the rest to the contacts folder. It returns True on success and reports
    ''' the count through recipientsAdded.
    ''' </summary>
    Private Function ScanFolder(ByRef olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder,
                                ByRef isSentItems As Boolean, ByRef recipientContactFolder As Microsoft.Office.Interop.Outlook.MAPIFolder,
                                ByRef recipientsAdded As Integer, Optional ByRef suppressMessages As Boolean = False) As Boolean

        On Error GoTo ErrHandler

        ' lastLineNumber is a step marker for the error message, not a source position. Some
        ' values are reused, such as 36 and 38.
        Dim lastLineNumber As Integer = 2 'So we know where the error occurred
        Dim contactInfo As New AddEmailAddress.AddEmailAddressShared.CContactInfo()
        lastLineNumber = 3

        Dim logger As New CLog()
        Dim recipientsAddedCount As Integer = 0

        Dim olItems As Microsoft.Office.Interop.Outlook.Items = olFolder.Items
        Dim engine As ElnetoInterfaceEngine.IEngineAPI = m_host.Engine
        ' Minimum is 1 because currentItem starts at 1 and is assigned to Value before each item
        ' is handled.
        ProgressBar1.Minimum = 1
        lastLineNumber = 36

        ' The maximum must stay above the minimum. A folder with 0 or 1 items gets Maximum 2, and
        ' with 0 items the loop below never runs.
        If (olItems.Count > 1) Then
            ProgressBar1.Maximum = olItems.Count
        Else
            ProgressBar1.Maximum = 2
        End If

        Dim currentItem As Integer = 1

        lblFolderName.Text = olFolder.Name
        System.Windows.Forms.Application.DoEvents()

        lastLineNumber = 37
        ' GetFirst and GetNext walk the folder's Items in order. GetNext returns Nothing after the
        ' last item, and that ends the loop.
        Dim olMailItem = olItems.GetFirst()
        lastLineNumber = 38
        Do While Not (olMailItem Is Nothing)
            lastLineNumber = 39

            ' For a folder of 5 items, Value runs from 1 to 5, which stays within Maximum 5.
            ProgressBar1.Value = currentItem
            lastLineNumber = 40
            ' Meeting requests, reports and other non-mail items are counted on the progress bar
            ' but not processed.
            If (CYSUtil.OutlookTypeName(olMailItem) = "MailItem") Then
                Dim recipientNames As New Collection(Of Object)
                Dim recipientEmailAddresses As New Collection(Of Object)
                Dim gotRecipients As Boolean
                ' For sent items only the To recipients are gathered. Otherwise the sender is
                ' added first, then the recipients, into the same two collections.
                If isSentItems Then
                    gotRecipients = GetTo(olMailItem, recipientNames, recipientEmailAddresses, False)
                Else
                    gotRecipients = GetFrom(olMailItem, recipientNames, recipientEmailAddresses)
                    ' Using Or keeps the result True when either the sender or the recipients were
                    ' found.
                    gotRecipients = GetTo(olMailItem, recipientNames, recipientEmailAddresses, False) Or gotRecipients
                End If
                If gotRecipients Then
                    lastLineNumber = 12
                    ' The names and addresses collections are filled in step, so index i refers to
                    ' the same person in both.
                    If recipientEmailAddresses.Count > 0 Then
                        lastLineNumber = 14
                        Dim addresses As New Collection(Of Object)
                        Dim names As New Collection(Of Object)
                        Dim olApp As Microsoft.Office.Interop.Outlook.Application = engine.olApp
                        lastLineNumber = 16
                        For i As Integer = 0 To recipientEmailAddresses.Count - 1
                            lastLineNumber = 18
                            ' The first pass keeps only people that ContactExists does not find,
                            ' and appends the name and the address together so the two lists stay
                            ' aligned.
                            If Not contactInfo.ContactExists(olApp, recipientNames(i), recipientEmailAddresses(i), "3") Then
                                lastLineNumber = 20
                                names.Add(recipientNames(i))
                                lastLineNumber = 22
                                addresses.Add(recipientEmailAddresses(i))
                            End If
                        Next
                        olApp = Nothing
                        If names.Count > 0 Then
                            lastLineNumber = 36
                            For i As Integer = 0 To names.Count - 1
                                lastLineNumber = 38
                                ' The second pass adds each kept person and passes along the mail
                                ' item's categories, read through late binding.
                                Dim ret As Boolean = AddContact(recipientContactFolder, names(i), addresses(i), olMailItem.categories)
                                ' Only adds that return True are counted, so the reported total
                                ' can be smaller than the number of new people.
                                If ret Then
                                    recipientsAddedCount += 1
                                End If
                            Next
                        End If
                    End If
                End If
            End If

            olMailItem = Nothing

            lastLineNumber = 42
            ' The next item is fetched from the same Items collection kept in olItems, so that the
            ' GetFirst/GetNext sequence continues.
            olMailItem = olItems.GetNext()
            lastLineNumber = 44

            currentItem += 1
        Loop
        lastLineNumber = 46
        contactInfo = Nothing
        olItems = Nothing

        logger.SaveMessage("AddEmailAddress", "ScanNow", "Added " & recipientsAddedCount.ToString() & " new contacts to " & recipientContactFolder.Name, False)
        logger = Nothing

        ' The caller gets the count only here, after all items are done, so a failed scan leaves
        ' the caller's value unchanged.
        recipientsAdded = recipientsAddedCount

        ' ScanNow passes True to suppress this box. Callers that leave the default False get one
        ' box per folder.
        If Not suppressMessages Then
            MsgBox("Added " & recipientsAddedCount.ToString() & " new contacts to " & recipientContactFolder.Name, , "Scan Now")
        End If

        engine = Nothing
        ' Returning here keeps normal runs from falling into the handler below.
        Return True
' After an error the message shows the last step marker, and Exit Function returns False, the
' default Boolean, to the caller.
ErrHandler:
        CYSUtil.YSUtil_MsgBox("Error during scan of " & olFolder.Name & ".  LastLineNumber: " & CStr(lastLineNumber) & "; Reason: " & Err.Description, MsgBoxStyle.OkOnly, "")
        Exit Function
    End Function
#End Region

    ''' <summary>
    ''' Empties the error state and sends it to the host through the empty-name branch of
    ''' HandleMouseMove.
    ''' </summary>
    Private Sub RefreshErrorState()
        m_errorState = ""
        HandleMouseMove("")
    End Sub

    ''' <summary>
    ''' Sends help text for the control under the mouse to the host, once per change of control. The
    ''' empty name is reserved for clearing the text.
    ''' </summary>
    Private Sub HandleMouseMove(ByRef theControlName As String)
        Dim helpText As String = Nothing
        If Not m_host Is Nothing Then
            ' The empty name forgets the last control and sends Nothing as the help text along
            ' with the current error state.
            If theControlName = "" Then
                m_lastHotHelp = ""
                m_host.SetHotHelp(helpText, m_errorState)
            Else
                ' Repeated moves over the same control send nothing new, until the pointer moves
                ' to another control or ResetHelpText clears the memory.
                If m_lastHotHelp <> theControlName Then
                    m_lastHotHelp = theControlName
                    helpText = CYSUtil.YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                    m_host.SetHotHelp(helpText, m_errorState)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the name-to-help map from numbered language strings. It must run after
    ''' YSUtil_LoadLanguageStrings, and each control name may appear only once or Add throws.
    ''' </summary>
    Private Sub LoadHelpText()
        m_helpTexts = New Dictionary(Of String, String)
        ' Each control name is keyed to the text that YSUtil_GetHelpForControl returns for one
        ' numeric key in m_langStrings.
        Me.m_helpTexts.Add(chkEnableOnSend.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(0)))
        Me.m_helpTexts.Add(chkEnableOnReply.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(2)))
        Me.m_helpTexts.Add(chkEnableHotkey.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(4)))
        Me.m_helpTexts.Add(cmdChooseHotkeys.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(6)))
        Me.m_helpTexts.Add(chkEnableExplorerButton.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(8)))
        Me.m_helpTexts.Add(chkEnableInspectorButton.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(10)))
        Me.m_helpTexts.Add(cmdChooseMultiFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(12)))
        Me.m_helpTexts.Add(cmdChooseSingleFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(14)))
        Me.m_helpTexts.Add(lstFolderName.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(16)))
        Me.m_helpTexts.Add(txtStoreContactsFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(17)))
        Me.m_helpTexts.Add(cmdStoreContactsFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(18)))
        Me.m_helpTexts.Add(cboDefaultCategory.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(20)))
        Me.m_helpTexts.Add(chkCopyCategories.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(21)))
        Me.m_helpTexts.Add(chkIndividual.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(23)))
        Me.m_helpTexts.Add(lstScanFolderName.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(25)))
        Me.m_helpTexts.Add(cmdScanChooseSingleFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(26)))
        Me.m_helpTexts.Add(cmdScanChooseMultipleFolder.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(28)))
        Me.m_helpTexts.Add(lblFolderName.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(30)))
        Me.m_helpTexts.Add(cmdScanNow.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(32)))
        Me.m_helpTexts.Add(frmAdvancedOptions.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(34)))
        Me.m_helpTexts.Add(frmFoldersToCheck.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(36)))
        Me.m_helpTexts.Add(frmFolderToStore.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(38)))
        Me.m_helpTexts.Add(frmScanNowFolders.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(40)))
        Me.m_helpTexts.Add(frmWhenToScan.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(43)))
        Me.m_helpTexts.Add(chkDisplayBeforeSaving.Name, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(74)))
    End Sub

    ''' <summary>
    ''' Sets the captions from the same numbered language strings. It runs inside the Load guard, so
    ''' the changes to these texts do not mark the page dirty.
    ''' </summary>
    Private Sub SetControlsWithLocalStrings()
        Me.vsIndexTab1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(47))
        Me.frmWhenToScan.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(44))
        Me.Label1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(45))
        Me.chkEnableOnReply.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(3))
        Me.chkEnableOnSend.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(1))
        Me.Label3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(46))
        Me.chkEnableHotkey.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(5))
        Me.cmdChooseHotkeys.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(7))
        Me.chkEnableExplorerButton.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(9))
        Me.chkEnableInspectorButton.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(11))
        Me.frmFoldersToCheck.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(37))
        Me.cmdChooseSingleFolder.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(15))
        Me.cmdChooseMultiFolder.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(13))
        Me.frmFolderToStore.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(39))
        Me.cmdStoreContactsFolder.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(19))
        Me.frmScanNowFolders.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(55))
        Me.cmdScanChooseSingleFolder.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(27))
        Me.cmdScanChooseMultipleFolder.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(29))
        Me.frmScanNowProgress.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(42))
        Me.lblFolderName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(31))
        Me.Frame8.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(49))
        Me.Label2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(48))
        Me.cmdScanNow.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(33))
        Me.frmAdvancedOptions.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(35))
        Me.Label4.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(54))
        Me.chkCopyCategories.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(22))
        Me.chkIndividual.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(24))
    End Sub
#End Region

    ''' <summary>
    ''' Each remaining hover handler passes its control's Name, which matches the key that
    ''' LoadHelpText used, so the matching help text is shown.
    ''' </summary>
    Private Sub chkEnableOnSend_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableOnSend.MouseMove
        HandleMouseMove(Me.chkEnableOnSend.Name)
    End Sub

    Private Sub chkEnableOnReply_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableOnReply.MouseMove
        HandleMouseMove(Me.chkEnableOnReply.Name)
    End Sub

    Private Sub cmdChooseMultiFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseMultiFolder.MouseMove
        HandleMouseMove(Me.cmdChooseMultiFolder.Name)
    End Sub

    Private Sub cmdChooseSingleFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseSingleFolder.MouseMove
        HandleMouseMove(Me.cmdChooseSingleFolder.Name)
    End Sub

    Private Sub lstFolderName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstFolderName.MouseMove
        HandleMouseMove(Me.lstFolderName.Name)
    End Sub

    Private Sub txtStoreContactsFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtStoreContactsFolder.MouseMove
        HandleMouseMove(Me.txtStoreContactsFolder.Name)
    End Sub

    Private Sub cmdStoreContactsFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdStoreContactsFolder.MouseMove
        HandleMouseMove(Me.cmdStoreContactsFolder.Name)
    End Sub

    Private Sub cboDefaultCategory_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cboDefaultCategory.MouseMove
        HandleMouseMove(Me.cboDefaultCategory.Name)
    End Sub

    Private Sub chkCopyCategories_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkCopyCategories.MouseMove
        HandleMouseMove(Me.chkCopyCategories.Name)
    End Sub

    Private Sub chkIndividual_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkIndividual.MouseMove
        HandleMouseMove(Me.chkIndividual.Name)
    End Sub

    Private Sub lstScanFolderName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstScanFolderName.MouseMove
        HandleMouseMove(Me.lstScanFolderName.Name)
    End Sub

    Private Sub cmdScanChooseSingleFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdScanChooseSingleFolder.MouseMove
        HandleMouseMove(Me.cmdScanChooseSingleFolder.Name)
    End Sub

    Private Sub cmdScanChooseMultipleFolder_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdScanChooseMultipleFolder.MouseMove
        HandleMouseMove(Me.cmdScanChooseMultipleFolder.Name)
    End Sub

    Private Sub lblFolderName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblFolderName.MouseMove
        HandleMouseMove(Me.lblFolderName.Name)
    End Sub

    Private Sub cmdScanNow_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdScanNow.MouseMove
        HandleMouseMove(Me.cmdScanNow.Name)
    End Sub

    Private Sub chkEnableExplorerButton_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableExplorerButton.MouseMove
        HandleMouseMove(Me.chkEnableExplorerButton.Name)
    End Sub

    Private Sub chkEnableInspectorButton_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableInspectorButton.MouseMove
        HandleMouseMove(Me.chkEnableInspectorButton.Name)
    End Sub

    ''' <summary>
    ''' The picture boxes have no entries in m_helpTexts. Hovering over them sends the lookup result
    ''' for a name that LoadHelpText never added.
    ''' </summary>
    Private Sub picExplorerButton_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picExplorerButton.MouseMove
        HandleMouseMove(Me.picExplorerButton.Name)
    End Sub

    Private Sub picInspectorButton_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picInspectorButton.MouseMove
        HandleMouseMove(Me.picInspectorButton.Name)
    End Sub

    Private Sub chkDisplayBeforeSaving_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkDisplayBeforeSaving.MouseMove
        HandleMouseMove(Me.chkDisplayBeforeSaving.Name)
    End Sub
End Class

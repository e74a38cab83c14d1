' The example host's engine: a stand-in for the engine that loads add-in modules inside Outlook
' (a host program that can't run here). It implements IEngineAPI against the Outlook stand-in: it
' keeps the buttons, menus and hotkeys that modules add and routes clicks and key presses back to
' the module that added them, routes Application.ItemSend and a folder's Items.ItemAdd to the
' subscribed modules, and tells modules of explorers and inspectors opening and closing.

''' <summary>A button or menu entry that a module added to a window (an explorer or an inspector).</summary>
Public Class ModuleControl
    Public Owner As IModuleAPI, Id As Integer, Caption As String, IsMenu As Boolean, Window As Object
End Class

Public Class Engine
    Implements IEngineAPI

    ''' <summary>Raised with one line for each thing the engine did for a module.</summary>
    Public Event Said(ByVal text As String)

    Public ReadOnly Property olApp As Outlook.Application Implements IEngineAPI.olApp
    Public ReadOnly Property Modules As New List(Of IModuleAPI)
    Public ReadOnly Property Controls As New List(Of ModuleControl)
    Public ReadOnly Property Hotkeys As New List(Of KeyValuePair(Of IModuleAPI, HookLibrary.KeyStroke))
    ' One entry per module and event: "ItemSend", or "ItemAdd " and the folder's entry id.
    Private ReadOnly m_subscriptions As New List(Of KeyValuePair(Of IModuleAPI, String))
    Private ReadOnly m_hookedFolders As New List(Of Outlook.MAPIFolder)

    Public Sub New(ByVal app As Outlook.Application)
        olApp = app
        AddHandler app.ItemSend, AddressOf OnItemSend
    End Sub

    ' ---- what the host does to modules ----
    ''' <summary>Creates a module by its ProgId and starts it with this engine.</summary>
    Public Function LoadModule(ByVal progId As String) As IModuleAPI
        Dim theModule As IModuleAPI = CType(CreateObject(progId), IModuleAPI)
        Modules.Add(theModule)
        theModule.YSStartup(Me)
        Return theModule
    End Function
    ''' <summary>Opens an explorer on the folder, in front, and tells every module.</summary>
    Public Function OpenExplorer(ByVal folder As Outlook.MAPIFolder) As Outlook.Explorer
        Dim explorer As Outlook.Explorer = folder.GetExplorer()
        For Each m As IModuleAPI In Modules.ToList() : m.YSExplorerOpen(explorer) : Next
        Return explorer
    End Function
    ''' <summary>Shows the item's inspector in front and tells every module.</summary>
    Public Function OpenInspector(ByVal item As Outlook.MessageItem) As Outlook.Inspector
        Dim inspector As Outlook.Inspector = item.GetInspector
        inspector.Display()
        For Each m As IModuleAPI In Modules.ToList() : m.YSInspectorOpen(inspector) : Next
        Return inspector
    End Function
    ''' <summary>After an inspector's window closed: its buttons and menus go, and every module is told.</summary>
    Public Sub InspectorClosed(ByVal inspector As Outlook.Inspector)
        Controls.RemoveAll(Function(c) c.Window Is inspector)
        For Each m As IModuleAPI In Modules.ToList() : m.YSInspectorClose(inspector) : Next
    End Sub
    ''' <summary>Clicks a module's button (or menu) on the window in front (the first one when caption is ""); Nothing when there is none.</summary>
    Public Function Click(ByVal caption As String, ByVal isMenu As Boolean) As ModuleControl
        Dim window As Object = olApp.ActiveWindow()
        Dim found As ModuleControl = Controls.Find(Function(c) c.Window Is window AndAlso c.IsMenu = isMenu AndAlso
                                                       (caption = "" OrElse String.Equals(c.Caption, caption, StringComparison.OrdinalIgnoreCase)))
        If found Is Nothing Then Return Nothing
        If isMenu Then found.Owner.YSMenuAction(found.Id, False) Else found.Owner.YSButtonAction(found.Id, False)
        Return found
    End Function
    ''' <summary>A key press: YSHotkeyAction of each module that registered the key; returns how many did.</summary>
    Public Function PressKey(ByVal keystroke As HookLibrary.KeyStroke) As Integer
        Dim owners As List(Of IModuleAPI) = Hotkeys.Where(Function(h) h.Value.Equals(keystroke)).Select(Function(h) h.Key).Distinct().ToList()
        For Each m As IModuleAPI In owners : m.YSHotkeyAction(keystroke) : Next
        Return owners.Count
    End Function
    Public Sub Shutdown()
        For Each m As IModuleAPI In Modules.ToList() : m.YSShutdown() : Next
        Modules.Clear()
    End Sub
    Public Shared Function WindowText(ByVal window As Object) As String
        If TypeOf window Is Outlook.Explorer Then Return "the explorer on " & window.CurrentFolder.FolderPath
        If TypeOf window Is Outlook.Inspector Then Return "the inspector of """ & window.CurrentItem.Subject & """"
        Return "no window"
    End Function

    ' ---- IEngineAPI: what modules call ----
    Public Function YSAddHotkey(ByVal theModule As Object, ByVal theHotkey As HookLibrary.KeyStroke) As Integer Implements IEngineAPI.YSAddHotkey
        If theHotkey Is Nothing OrElse Hotkeys.Any(Function(h) h.Key Is theModule AndAlso h.Value.Equals(theHotkey)) Then Return 0
        Hotkeys.Add(New KeyValuePair(Of IModuleAPI, HookLibrary.KeyStroke)(theModule, theHotkey))
        Say(theModule, "registered the hotkey " & YSUtil_GetHotkeyDisplayText(theHotkey))
        Return 0
    End Function
    ''' <summary>Removes the module's hotkey equal to theHotkey; Nothing removes none.</summary>
    Public Function YSRemoveHotkey(ByVal theModule As Object, ByVal theHotkey As HookLibrary.KeyStroke) As Integer Implements IEngineAPI.YSRemoveHotkey
        If theHotkey IsNot Nothing AndAlso Hotkeys.RemoveAll(Function(h) h.Key Is theModule AndAlso h.Value.Equals(theHotkey)) > 0 Then
            Say(theModule, "removed the hotkey " & YSUtil_GetHotkeyDisplayText(theHotkey))
        End If
        Return 0
    End Function
    Public Function YSAddButtonExplorer(ByVal theModule As Object, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal explorer As Object, ByVal tag As String, ByVal parameter As String) As Integer Implements IEngineAPI.YSAddButtonExplorer
        Return AddControl(theModule, buttonId, caption, False, If(explorer, olApp.ActiveExplorer()))
    End Function
    Public Function YSRemoveButtonExplorer(ByVal theModule As Object, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveButtonExplorer
        Return RemoveButtons(theModule, caption, GetType(Outlook.Explorer))
    End Function
    Public Function YSAddButtonInspector(ByVal theModule As Object, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal inspector As Object, ByVal tag As String, ByVal parameter As String) As Integer Implements IEngineAPI.YSAddButtonInspector
        Return AddControl(theModule, buttonId, caption, False, inspector)
    End Function
    Public Function YSRemoveButtonInspector(ByVal theModule As Object, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveButtonInspector
        Return RemoveButtons(theModule, caption, GetType(Outlook.Inspector))
    End Function
    Public Function YSAddMenuInspector(ByVal theModule As Object, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal description As String, ByVal inspector As Object, ByVal shortcutText As String, ByVal tag As String, ByVal parameter As String) As Integer Implements IEngineAPI.YSAddMenuInspector
        Return AddControl(theModule, menuId, caption, True, inspector)
    End Function
    ''' <summary>ItemSend (any item), or ItemAdd on the folder with these ids; once per module and event.</summary>
    Public Function YSSubscribeToItemEvent(ByVal theModule As Object, ByVal eventSelector As EventSelectors.EventSelectorType, ByVal folderEntryId As String, ByVal folderStoreId As String) As Integer Implements IEngineAPI.YSSubscribeToItemEvent
        Dim key As String = "ItemSend", what As String = "ItemSend"
        If eventSelector = EventSelectors.EventSelectorType.ItemAdd Then
            Dim folder As Outlook.MAPIFolder = YSGetFolder(folderEntryId, folderStoreId)
            If folder Is Nothing Then
                Say(theModule, "asked for ItemAdd on a folder that does not exist")
                Return -1
            End If
            key = "ItemAdd " & folder.EntryID : what = "ItemAdd on " & folder.FolderPath
            If Not m_hookedFolders.Contains(folder) Then
                m_hookedFolders.Add(folder)
                AddHandler folder.Items.ItemAdd, Sub(item) OnItemAdd(folder, item)
            End If
        End If
        If m_subscriptions.Any(Function(s) s.Key Is theModule AndAlso s.Value = key) Then Return 0
        m_subscriptions.Add(New KeyValuePair(Of IModuleAPI, String)(theModule, key))
        Say(theModule, "subscribed to " & what)
        Return 0
    End Function
    ''' <summary>Deletes the default folder's items of that subject; returns how many.</summary>
    Public Function YSDeleteFromOutlookFolder(ByVal folderType As Outlook.OlDefaultFolders, ByVal subject As String) As Integer Implements IEngineAPI.YSDeleteFromOutlookFolder
        Dim folder As Outlook.MAPIFolder = olApp.Session.GetDefaultFolder(folderType)
        Dim doomed As List(Of Object) = Enumerable.Range(1, folder.Items.Count).Select(Function(i) folder.Items(i)).Where(Function(item) item.Subject = subject).ToList()
        doomed.ForEach(Sub(item) item.Delete())
        RaiseEvent Said("engine: deleted " & doomed.Count & " item(s) """ & subject & """ from " & folder.FolderPath)
        Return doomed.Count
    End Function
    ''' <summary>Nothing when no folder has these ids (GetFolderFromID raises then).</summary>
    Public Function YSGetFolder(ByVal entryId As String, ByVal storeId As String) As Outlook.MAPIFolder Implements IEngineAPI.YSGetFolder
        Try
            Return olApp.Session.GetFolderFromID(entryId, storeId)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function YSFolderPath(ByVal folder As Outlook.MAPIFolder) As String Implements IEngineAPI.YSFolderPath
        Return folder.FolderPath
    End Function
    ''' <summary>The answer of the module whose RegistryName fits; "" when none does.</summary>
    Public Function YSSendMessageToModule(ByVal registryName As String, ByVal theMessage As String) As String Implements IEngineAPI.YSSendMessageToModule
        Dim target As IModuleAPI = Modules.Find(Function(m) String.Equals(m.RegistryName, registryName, StringComparison.OrdinalIgnoreCase))
        If target Is Nothing Then Return ""
        Dim answer As String = target.YSSendMessage(theMessage)
        Say(target, "answered """ & answer & """ to the message " & theMessage)
        Return answer
    End Function

    ' ---- routing ----
    Private Sub OnItemSend(ByVal item As Object, ByRef cancel As Boolean)
        For Each s In m_subscriptions.Where(Function(x) x.Value = "ItemSend").ToList()
            RouteItemEvent(s.Key, EventSelectors.EventSelectorType.ItemSend, item, cancel, item.Parent)
        Next
    End Sub
    Private Sub OnItemAdd(ByVal folder As Outlook.MAPIFolder, ByVal item As Object)
        For Each s In m_subscriptions.Where(Function(x) x.Value = "ItemAdd " & folder.EntryID).ToList()
            RouteItemEvent(s.Key, EventSelectors.EventSelectorType.ItemAdd, item, False, folder)
        Next
    End Sub
    Private Sub RouteItemEvent(ByVal target As IModuleAPI, ByVal selector As EventSelectors.EventSelectorType, ByVal item As Object, ByRef cancel As Boolean, ByVal folder As Outlook.MAPIFolder)
        Dim result As Integer = target.YSItemEvent(selector, item, cancel, folder.EntryID, folder.StoreID)
        Say(target, "YSItemEvent(" & selector.ToString() & ") returned " & result & If(cancel, ", cancel", ""))
    End Sub
    Private Function AddControl(ByVal theModule As Object, ByVal id As Integer, ByVal caption As String, ByVal isMenu As Boolean, ByVal window As Object) As Integer
        If Controls.Any(Function(c) c.Owner Is theModule AndAlso c.Window Is window AndAlso c.IsMenu = isMenu AndAlso c.Caption = caption) Then Return 0
        Controls.Add(New ModuleControl With {.Owner = theModule, .Id = id, .Caption = caption, .IsMenu = isMenu, .Window = window})
        Say(theModule, "added the " & If(isMenu, "menu", "button") & " """ & caption & """ (id " & id & ") to " & WindowText(window))
        Return 0
    End Function
    Private Function RemoveButtons(ByVal theModule As Object, ByVal caption As String, ByVal windowType As Type) As Integer
        Dim removed As Integer = Controls.RemoveAll(Function(c) c.Owner Is theModule AndAlso Not c.IsMenu AndAlso c.Caption = caption AndAlso windowType.IsInstanceOfType(c.Window))
        If removed > 0 Then Say(theModule, "removed " & removed & " button(s) """ & caption & """ from " & windowType.Name.ToLowerInvariant() & "s")
        Return 0
    End Function
    Private Sub Say(ByVal theModule As Object, ByVal text As String)
        RaiseEvent Said("engine: " & CType(theModule, IModuleAPI).RegistryName & " " & text)
    End Sub
End Class

' Stand-in for the contract of the engine that loads this add-in inside Outlook (a host program
' that can't run here): the interfaces the module and its property page implement and call, as
' the add-in's files use them. The engine itself is played by the example host (stubs/Host).
Imports Microsoft.Office.Interop

Namespace ElnetoInterfaceEngine

    ''' <summary>What the engine calls on a module.</summary>
    Public Interface IModuleAPI
        Function YSStartup(ByRef Engine As Object) As Integer
        Function YSShutdown() As Integer
        Function YSSendMessage(ByRef theMessage As String) As String
        Function YSExplorerOpen(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerClose(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerActivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSExplorerDeactivate(ByVal explorer As Outlook.Explorer) As Integer
        Function YSInspectorOpen(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorClose(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorActivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSInspectorDeactivate(ByVal inspector As Outlook.Inspector) As Integer
        Function YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer
        Function YSHotkeyAction(ByRef theHotkey As HookLibrary.KeyStroke) As Integer
        Function YSItemEvent(ByRef eventSelector As EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef itemParentEntryId As String, ByRef itemParentFolderId As String) As Integer
        ReadOnly Property Key As String
        ReadOnly Property RegistryName As String
        ReadOnly Property FriendlyName As String
        ReadOnly Property User As String
        ReadOnly Property Version As String
    End Interface

    ''' <summary>What the engine's options dialog calls on a module's property page.</summary>
    Public Interface IModulePropAPI
        Sub SetHost(ByRef theHost As Object)
        ReadOnly Property Dirty As Boolean
        WriteOnly Property Enabled As Boolean
        Sub Apply()
        Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
    End Interface

    ''' <summary>What a module calls on the engine.</summary>
    Public Interface IEngineAPI
        ReadOnly Property olApp As Outlook.Application
        Function YSAddHotkey(ByVal theModule As Object, ByVal theHotkey As HookLibrary.KeyStroke) As Integer
        Function YSRemoveHotkey(ByVal theModule As Object, ByVal theHotkey As HookLibrary.KeyStroke) As Integer
        Function YSAddButtonExplorer(ByVal theModule As Object, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal explorer As Object, ByVal tag As String, ByVal parameter As String) As Integer
        Function YSRemoveButtonExplorer(ByVal theModule As Object, ByVal caption As String) As Integer
        Function YSAddButtonInspector(ByVal theModule As Object, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal inspector As Object, ByVal tag As String, ByVal parameter As String) As Integer
        Function YSRemoveButtonInspector(ByVal theModule As Object, ByVal caption As String) As Integer
        Function YSAddMenuInspector(ByVal theModule As Object, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal description As String, ByVal inspector As Object, ByVal shortcutText As String, ByVal tag As String, ByVal parameter As String) As Integer
        Function YSSubscribeToItemEvent(ByVal theModule As Object, ByVal eventSelector As EventSelectors.EventSelectorType, ByVal folderEntryId As String, ByVal folderStoreId As String) As Integer
        Function YSDeleteFromOutlookFolder(ByVal folderType As Outlook.OlDefaultFolders, ByVal subject As String) As Integer
        Function YSGetFolder(ByVal entryId As String, ByVal storeId As String) As Outlook.MAPIFolder
        Function YSFolderPath(ByVal folder As Outlook.MAPIFolder) As String
        Function YSSendMessageToModule(ByVal registryName As String, ByVal theMessage As String) As String
    End Interface

    Public Class EventSelectors
        Public Enum EventSelectorType
            ItemSend
            ItemAdd
        End Enum
    End Class

    ''' <summary>
    ''' Stand-in for the suite's volume-licence server, which can't be had here. It always refuses:
    ''' no key, setting, date or switch makes it hand out a licensed user name.
    ''' </summary>
    Public Class VolumeLicenseServer
        Public Function GetLicensedUserName(ByVal machineName As String) As String
            Throw New UnauthorizedAccessException("The volume-licence server refused " & machineName & ".")
        End Function
    End Class

End Namespace

Namespace HookLibrary

    ''' <summary>A key with its modifiers, as the engine's keyboard hook reports it.</summary>
    Public Class KeyStroke
        Public Sub New(ByVal keyData As System.Windows.Forms.Keys)
            Me.KeyData = keyData
        End Sub

        ''' <summary>The key code with the Control, Shift and Alt flags.</summary>
        Public ReadOnly Property KeyData As System.Windows.Forms.Keys

        ''' <summary>The KeyData number, e.g. "113" for F2, which YSUtil_ConvertToHotkey reads back.</summary>
        Public Overrides Function ToString() As String
            Return CStr(CInt(KeyData))
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is KeyStroke AndAlso CType(obj, KeyStroke).KeyData = KeyData
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return KeyData.GetHashCode()
        End Function
    End Class

End Namespace

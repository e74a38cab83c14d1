' Replacement for the Redemption MAPI library (ProgIds SSOutlook.SS…). Redemption reads Outlook's
' message store through Extended MAPI; here it does the same work on the in-memory Outlook
' stand-in: sessions and folders, a filtered table over an Items collection, the safe items'
' recipients and the contacts' named properties. Only the members the add-in calls are written.
Imports System.Globalization
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    Public Enum RestrictionKind
        RES_OR = 1
        RES_CONTENT = 3
    End Enum

    Public Enum ContentFuzzyLevel
        FL_FULLSTRING = 0
        FL_SUBSTRING = 1
        FL_PREFIX = 2
        FL_IGNORECASE = &H10000
        FL_IGNORENONSPACE = &H20000
        FL_LOOSE = &H40000
    End Enum

    ''' <summary>
    ''' What MAPI gives for a property an item lacks: a VT_ERROR value (MAPI_E_NOT_FOUND), whose
    ''' VB TypeName is "Error" (Mono names an ErrorWrapper "ErrorWrapper", so this class does it).
    ''' </summary>
    Public NotInheritable Class [Error]
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>The property tags the add-in reads, mapped onto the Outlook stand-in's items.</summary>
    Friend Module MapiProps
        ''' <summary>
        ''' The value of a property tag (its id is the high word), or an Error when the item lacks it
        ''' or holds it empty. 0x3001 is PR_DISPLAY_NAME; 0x8005, 0x8083, 0x8093, 0x80A3 are Outlook's
        ''' contact named properties FileAs and Email1-3Address, whose ids here equal their LIDs.
        ''' </summary>
        Friend Function Value(ByVal item As Object, ByVal tag As Integer) As Object
            Dim contact As Outlook.ContactItem = TryCast(item, Outlook.ContactItem)
            Dim text As String = Nothing
            If contact IsNot Nothing Then
                Select Case (tag >> 16) And &HFFFF
                    Case &H3001 : text = contact.FullName
                    Case &H8005 : text = contact.FileAs
                    Case &H8083 : text = contact.Email1Address
                    Case &H8093 : text = contact.Email2Address
                    Case &H80A3 : text = contact.Email3Address
                End Select
            End If
            If String.IsNullOrEmpty(text) Then Return New [Error]
            Return text
        End Function
    End Module

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSRDOSession")>
    Public Class RDOSession
        ''' <summary>The Outlook session (NameSpace.MAPIOBJECT gives the NameSpace itself).</summary>
        Public Property MAPIOBJECT As Object

        Public ReadOnly Property Stores As RDOStores
            Get
                Return New RDOStores(MAPIOBJECT)
            End Get
        End Property

        ''' <summary>Works from the item alone, without MAPIOBJECT.</summary>
        Public Function GetRDOObjectFromOutlookObject(ByVal OutlookObject As Object) As RDOMail
            Return New RDOMail(OutlookObject)
        End Function

        ''' <summary>The folder whose path is Path ("\\Personal Folders\Contacts"), any case; Nothing when none.</summary>
        Public Function GetFolderFromPath(ByVal Path As String) As RDOFolder
            Dim session As Outlook.NameSpace = MAPIOBJECT
            Dim found As Outlook.MAPIFolder = FindByPath(session.Folders, Path)
            If found Is Nothing Then Return Nothing
            Return New FolderObject(found)
        End Function

        Private Shared Function FindByPath(ByVal folders As Outlook.Folders, ByVal path As String) As Outlook.MAPIFolder
            For i As Integer = 1 To folders.Count
                Dim folder As Outlook.MAPIFolder = folders(i)
                If String.Equals(folder.FolderPath, path, StringComparison.OrdinalIgnoreCase) Then Return folder
                Dim inner As Outlook.MAPIFolder = FindByPath(folder.Folders, path)
                If inner IsNot Nothing Then Return inner
            Next
            Return Nothing
        End Function
    End Class

    Public Class RDOStores
        Private ReadOnly m_session As Outlook.NameSpace

        Friend Sub New(ByVal session As Outlook.NameSpace)
            m_session = session
        End Sub

        ''' <summary>
        ''' The store Outlook shows as "Public Folders", or Nothing. The Outlook stand-in holds only
        ''' its "Personal Folders" store, so there it is Nothing.
        ''' </summary>
        Public Function FindExchangePublicFoldersStore() As RDOStore
            For i As Integer = 1 To m_session.Folders.Count
                If m_session.Folders(i).Name = "Public Folders" Then Return New RDOStore(m_session.Folders(i))
            Next
            Return Nothing
        End Function
    End Class

    Public Class RDOStore
        Private ReadOnly m_root As Outlook.MAPIFolder

        Friend Sub New(ByVal root As Outlook.MAPIFolder)
            m_root = root
        End Sub

        Public ReadOnly Property IPMRootFolder As RDOFolder
            Get
                Return New FolderObject(m_root)
            End Get
        End Property
    End Class

    ''' <summary>Interfaces, as in Redemption's type library; every folder is an RDOFolder2 too.</summary>
    Public Interface RDOFolder
        ReadOnly Property Name As String
        ReadOnly Property EntryID As String
        ReadOnly Property StoreID As String
        ReadOnly Property Folders As RDOFolders
    End Interface

    Public Interface RDOFolder2
        Inherits RDOFolder
        ReadOnly Property FolderPath As String
    End Interface

    Friend Class FolderObject
        Implements RDOFolder2
        Private ReadOnly m_folder As Outlook.MAPIFolder

        Friend Sub New(ByVal folder As Outlook.MAPIFolder)
            m_folder = folder
        End Sub

        Public ReadOnly Property Name As String Implements RDOFolder.Name
            Get
                Return m_folder.Name
            End Get
        End Property

        Public ReadOnly Property EntryID As String Implements RDOFolder.EntryID
            Get
                Return m_folder.EntryID
            End Get
        End Property

        Public ReadOnly Property StoreID As String Implements RDOFolder.StoreID
            Get
                Return m_folder.StoreID
            End Get
        End Property

        Public ReadOnly Property Folders As RDOFolders Implements RDOFolder.Folders
            Get
                Return New RDOFolders(m_folder.Folders)
            End Get
        End Property

        Public ReadOnly Property FolderPath As String Implements RDOFolder2.FolderPath
            Get
                Return m_folder.FolderPath
            End Get
        End Property
    End Class

    Public Class RDOFolders
        Private ReadOnly m_folders As Outlook.Folders

        Friend Sub New(ByVal folders As Outlook.Folders)
            m_folders = folders
        End Sub

        ''' <summary>The subfolder of that name, any case; Nothing when none.</summary>
        Public Function Find(ByVal Name As String) As RDOFolder
            For i As Integer = 1 To m_folders.Count
                If String.Equals(m_folders(i).Name, Name, StringComparison.OrdinalIgnoreCase) Then Return New FolderObject(m_folders(i))
            Next
            Return Nothing
        End Function
    End Class

    Public Class RDOMail
        Private ReadOnly m_item As Outlook.MessageItem

        Friend Sub New(ByVal item As Outlook.MessageItem)
            m_item = item
        End Sub

        Public ReadOnly Property SenderName As String
            Get
                Return m_item.SenderName
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddress As String
            Get
                Return m_item.SenderEmailAddress
            End Get
        End Property

        ''' <summary>Nothing when the item has no sender.</summary>
        Public ReadOnly Property Sender As RDOAddressEntry
            Get
                If m_item.Sender Is Nothing Then Return Nothing
                Return New RDOAddressEntry(m_item.Sender)
            End Get
        End Property
    End Class

    ''' <summary>An address entry, for RDOMail.Sender and the safe items' recipients.</summary>
    Public Class RDOAddressEntry
        Private ReadOnly m_entry As Outlook.AddressEntry

        Friend Sub New(ByVal entry As Outlook.AddressEntry)
            m_entry = entry
        End Sub

        ''' <summary>An unresolved entry has no type: its empty string crosses COM as a null BSTR, Nothing.</summary>
        Public ReadOnly Property Type As String
            Get
                Return If(m_entry.Type = "", Nothing, m_entry.Type)
            End Get
        End Property

        ''' <summary>The address of an SMTP entry; "" for others (the stand-in has no directory to ask).</summary>
        Public ReadOnly Property SMTPAddress As String
            Get
                If String.Equals(m_entry.Type, "SMTP", StringComparison.OrdinalIgnoreCase) Then Return m_entry.Address
                Return ""
            End Get
        End Property
    End Class

    ''' <summary>What the safe mail, post, meeting and report items share.</summary>
    Public MustInherit Class SafeItem
        ''' <summary>The Outlook item wrapped.</summary>
        Public Property Item As Object

        Public ReadOnly Property Recipients As SafeRecipients
            Get
                Return New SafeRecipients(Item.Recipients)
            End Get
        End Property

        Public Sub Save()
            Item.Save()
        End Sub
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSSafeMailItem")>
    Public Class SafeMailItem
        Inherits SafeItem
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSSafePostItem")>
    Public Class SafePostItem
        Inherits SafeItem
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSSafeMeetingItem")>
    Public Class SafeMeetingItem
        Inherits SafeItem
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSSafeReportItem")>
    Public Class SafeReportItem
        Inherits SafeItem
    End Class

    Public Class SafeRecipients
        Private ReadOnly m_recipients As Outlook.Recipients

        Friend Sub New(ByVal recipients As Outlook.Recipients)
            m_recipients = recipients
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_recipients.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As SafeRecipient
            Get
                Return New SafeRecipient(m_recipients(Index))
            End Get
        End Property

        Public Function ResolveAll() As Boolean
            Return m_recipients.ResolveAll()
        End Function
    End Class

    Public Class SafeRecipient
        Private ReadOnly m_recipient As Outlook.Recipient

        Friend Sub New(ByVal recipient As Outlook.Recipient)
            m_recipient = recipient
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_recipient.Name
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return m_recipient.Address
            End Get
        End Property

        Public ReadOnly Property AddressEntry As RDOAddressEntry
            Get
                Return New RDOAddressEntry(m_recipient.AddressEntry)
            End Get
        End Property
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSSafeContactItem")>
    Public Class SafeContactItem
        ''' <summary>The Outlook contact wrapped.</summary>
        Public Property Item As Object

        ''' <summary>
        ''' The tag of a named property, with type 0 in the low word. The stand-in gives each named
        ''' property the id of its LID (MapiProps.Value reads them).
        ''' </summary>
        Public Function GetIDsFromNames(ByVal GUID As String, ByVal ID As Integer) As Integer
            Return ID << 16
        End Function
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSMAPITable")>
    Public Class MAPITable
        Private ReadOnly m_filter As TableFilter
        ''' <summary>The current row: a position in Item, from 1; 0 before FindFirst.</summary>
        Friend Row As Integer

        Public Sub New()
            m_filter = New TableFilter(Me)
        End Sub

        ''' <summary>The Outlook Items collection whose items are the table's rows.</summary>
        Public Property Item As Object

        ''' <summary>The property tags GetRow reads, in order.</summary>
        Public Property Columns As Integer()

        Public ReadOnly Property Filter As TableFilter
            Get
                Return m_filter
            End Get
        End Property

        ''' <summary>The current row's values for Columns; an Error for a value the item lacks.</summary>
        Public Function GetRow() As Object
            Dim current As Object = Item.Item(Row)
            Dim values(Columns.Length - 1) As Object
            For i As Integer = 0 To Columns.Length - 1
                values(i) = MapiProps.Value(current, Columns(i))
            Next
            Return values
        End Function
    End Class

    Public Class TableFilter
        Private ReadOnly m_table As MAPITable
        Private m_restriction As Restriction

        Friend Sub New(ByVal table As MAPITable)
            m_table = table
        End Sub

        Public Sub Clear()
            m_restriction = Nothing
        End Sub

        Public Function SetKind(ByVal Kind As RestrictionKind) As Restriction
            m_restriction = Restriction.Create(Kind)
            Return m_restriction
        End Function

        ''' <summary>Moves to the first row (the last when not Forward) that the restriction holds for.</summary>
        Public Function FindFirst(ByVal Forward As Boolean) As Boolean
            Return Seek(If(Forward, 1, m_table.Item.Count), Forward)
        End Function

        ''' <summary>Moves on from the current row to the next one the restriction holds for.</summary>
        Public Function FindNext(ByVal Forward As Boolean) As Boolean
            Return Seek(m_table.Row + If(Forward, 1, -1), Forward)
        End Function

        Private Function Seek(ByVal start As Integer, ByVal forward As Boolean) As Boolean
            Dim items As Object = m_table.Item
            Dim last As Integer = If(forward, items.Count, 1)
            For i As Integer = start To last Step If(forward, 1, -1)
                If m_restriction Is Nothing OrElse m_restriction.Matches(items.Item(i)) Then
                    m_table.Row = i
                    Return True
                End If
            Next
            Return False
        End Function
    End Class

    Public MustInherit Class Restriction
        Friend MustOverride Function Matches(ByVal item As Object) As Boolean

        Friend Shared Function Create(ByVal kind As RestrictionKind) As Restriction
            Select Case kind
                Case RestrictionKind.RES_OR : Return New RestrictionOr
                Case RestrictionKind.RES_CONTENT : Return New RestrictionContent
                Case Else : Throw New NotSupportedException("Restriction kind " & kind)
            End Select
        End Function
    End Class

    ''' <summary>Holds when any of its parts holds.</summary>
    Public Class RestrictionOr
        Inherits Restriction
        Private ReadOnly m_parts As New List(Of Restriction)

        Public Function Add(ByVal Kind As RestrictionKind) As Restriction
            Dim part As Restriction = Restriction.Create(Kind)
            m_parts.Add(part)
            Return part
        End Function

        Friend Overrides Function Matches(ByVal item As Object) As Boolean
            Return m_parts.Exists(Function(p) p.Matches(item))
        End Function
    End Class

    ''' <summary>
    ''' Compares a string property with lpProp as MAPI documents it: the whole string, unless
    ''' FL_SUBSTRING or FL_PREFIX; FL_IGNORECASE ignores case, FL_IGNORENONSPACE accents, FL_LOOSE both.
    ''' </summary>
    Public Class RestrictionContent
        Inherits Restriction

        Public Property ulFuzzyLevel As ContentFuzzyLevel
        Public Property ulPropTag As Integer
        Public Property lpProp As Object

        Friend Overrides Function Matches(ByVal item As Object) As Boolean
            Dim value As String = TryCast(MapiProps.Value(item, ulPropTag), String)
            If value Is Nothing Then Return False
            Dim wanted As String = CStr(lpProp)
            Dim options As CompareOptions = CompareOptions.None
            If (ulFuzzyLevel And (ContentFuzzyLevel.FL_IGNORECASE Or ContentFuzzyLevel.FL_LOOSE)) <> 0 Then options = options Or CompareOptions.IgnoreCase
            If (ulFuzzyLevel And (ContentFuzzyLevel.FL_IGNORENONSPACE Or ContentFuzzyLevel.FL_LOOSE)) <> 0 Then options = options Or CompareOptions.IgnoreNonSpace
            Dim compare As CompareInfo = CultureInfo.InvariantCulture.CompareInfo
            Select Case ulFuzzyLevel And &HFFFF
                Case ContentFuzzyLevel.FL_SUBSTRING : Return compare.IndexOf(value, wanted, options) >= 0
                Case ContentFuzzyLevel.FL_PREFIX : Return compare.IsPrefix(value, wanted, options)
                Case Else : Return compare.Compare(value, wanted, options) = 0
            End Select
        End Function
    End Class

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSMAPIUtils")>
    Public Class MAPIUtils
        ''' <summary>Redemption frees its MAPI memory here; the stand-in holds none, so it does nothing.</summary>
        Public Sub Cleanup()
        End Sub
    End Class

End Namespace

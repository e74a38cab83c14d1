' Stand-in for Outlook's object model (assembly and namespace Microsoft.Office.Interop.Outlook).
' Outlook is a host program that can't run here: this is a plain in-memory message store
' ("Personal Folders") with Outlook's default folders, with the members that the add-in, the
' Redemption stand-in, ElnetoShared and the example host call. A VB class can't hold a method and
' an event of one name, so the actions that raise the item events are DoReply, DoReplyAll,
' DoForward, DoSend and Inspector.Close.
Imports System.Reflection
Imports System.Windows.Forms

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderContacts = 10
        olFolderDrafts = 16
    End Enum

    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
        olPostItem = 6
    End Enum

    Public Class Application
        ''' <summary>Raised by DoSend before the item's own Send event.</summary>
        Public Event ItemSend(ByVal Item As Object, ByRef Cancel As Boolean)
        Private ReadOnly m_session As [NameSpace]
        ' Open explorers and inspectors, the one in front last.
        Private ReadOnly m_windows As New List(Of Object)

        Public Sub New()
            m_session = New [NameSpace](Me)
        End Sub

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return m_session
            End Get
        End Property

        ''' <summary>
        ''' The Type argument is ignored here, so any name gives the session, while Outlook accepts
        ''' only "MAPI".
        ''' </summary>
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return m_session
        End Function

        Public Function ActiveWindow() As Object
            If m_windows.Count = 0 Then Return Nothing
            Return m_windows(m_windows.Count - 1)
        End Function

        Public Function ActiveExplorer() As Explorer
            Return m_windows.OfType(Of Explorer).LastOrDefault()
        End Function

        Public Function ActiveInspector() As Inspector
            Return m_windows.OfType(Of Inspector).LastOrDefault()
        End Function

        ''' <summary>A new, unsaved item; a mail or post is saved into Drafts.</summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Dim folder As OlDefaultFolders = If(ItemType = OlItemType.olContactItem, OlDefaultFolders.olFolderContacts, OlDefaultFolders.olFolderDrafts)
            Return m_session.GetDefaultFolder(folder).Items.Add(ItemType)
        End Function

        Friend Sub BringToFront(ByVal window As Object)
            m_windows.Remove(window)
            m_windows.Add(window)
        End Sub

        Friend Sub CloseWindow(ByVal window As Object)
            m_windows.Remove(window)
        End Sub

        Friend Function OpenInspector(ByVal item As Object) As Inspector
            Return m_windows.OfType(Of Inspector).FirstOrDefault(Function(i) i.CurrentItem Is item)
        End Function

        Friend Function RaiseItemSend(ByVal item As Object) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent ItemSend(item, cancel)
            Return cancel
        End Function
    End Class

    Public Class [NameSpace]
        Private ReadOnly m_app As Application
        Private ReadOnly m_folders As New Folders(Nothing)
        Private ReadOnly m_categories As New Categories
        Private m_lastId As Integer

        Friend Sub New(ByVal app As Application)
            m_app = app
            Dim root As New MAPIFolder(Me, Nothing, "Personal Folders", OlItemType.olMailItem, NewId())
            m_folders.List.Add(root)
            root.Folders.Add("Inbox")
            root.Folders.Add("Outbox")
            root.Folders.Add("Sent Items")
            root.Folders.Add("Drafts")
            root.Folders.Add("Contacts", OlDefaultFolders.olFolderContacts)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return m_app
            End Get
        End Property

        ''' <summary>The stores' root folders.</summary>
        Public ReadOnly Property Folders As Folders
            Get
                Return m_folders
            End Get
        End Property

        Public ReadOnly Property Categories As Categories
            Get
                Return m_categories
            End Get
        End Property

        ''' <summary>What the Redemption stand-in takes to reach the store: the session itself.</summary>
        Public ReadOnly Property MAPIOBJECT As Object
            Get
                Return Me
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Dim name As String
            Select Case FolderType
                Case OlDefaultFolders.olFolderInbox : name = "Inbox"
                Case OlDefaultFolders.olFolderOutbox : name = "Outbox"
                Case OlDefaultFolders.olFolderSentMail : name = "Sent Items"
                Case OlDefaultFolders.olFolderDrafts : name = "Drafts"
                Case OlDefaultFolders.olFolderContacts : name = "Contacts"
                ' Default folders that this store lacks, such as the calendar or Deleted Items,
                ' raise ArgumentException here, while Outlook returns them.
                Case Else : Throw New ArgumentException("The default folder " & FolderType & " is not in this store.")
            End Select
            Return m_folders(1).Folders(name)
        End Function

        ''' <summary>Raises when no folder fits; a missing or empty store id means any store.</summary>
        Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing) As MAPIFolder
            Dim anyStore As Boolean = EntryIDStore Is Nothing OrElse TypeOf EntryIDStore Is Missing OrElse CStr(EntryIDStore) = ""
            For Each folder As MAPIFolder In AllFolders()
                If folder.EntryID = EntryIDFolder AndAlso (anyStore OrElse folder.StoreID = CStr(EntryIDStore)) Then Return folder
            Next
            Throw New System.Runtime.InteropServices.COMException("The operation failed. An object could not be found.")
        End Function

        ''' <summary>A plain list of the folders with OK and Cancel; Nothing on Cancel.</summary>
        Public Function PickFolder() As MAPIFolder
            Dim all As List(Of MAPIFolder) = AllFolders()
            Using dialog As New Form, list As New ListBox, ok As New Button, cancel As New Button
                dialog.Text = "Select Folder"
                dialog.ClientSize = New Drawing.Size(320, 260)
                list.SetBounds(8, 8, 304, 210)
                For Each folder As MAPIFolder In all
                    list.Items.Add(folder.FolderPath)
                Next
                ok.Text = "OK" : ok.DialogResult = DialogResult.OK : ok.SetBounds(156, 226, 75, 25)
                cancel.Text = "Cancel" : cancel.DialogResult = DialogResult.Cancel : cancel.SetBounds(237, 226, 75, 25)
                dialog.Controls.AddRange(New Control() {list, ok, cancel})
                dialog.AcceptButton = ok : dialog.CancelButton = cancel
                If dialog.ShowDialog() <> DialogResult.OK OrElse list.SelectedIndex < 0 Then Return Nothing
                Return all(list.SelectedIndex)
            End Using
        End Function

        ''' <summary>A recipient made from "Name &lt;address&gt;" or a plain address.</summary>
        Public Function CreateRecipient(ByVal RecipientName As String) As Recipient
            Return New Recipient(RecipientName)
        End Function

        Friend Function AllFolders() As List(Of MAPIFolder)
            Dim result As New List(Of MAPIFolder)
            Dim walk As Action(Of Folders) = Sub(folders)
                                                 For Each folder As MAPIFolder In folders.List
                                                     result.Add(folder)
                                                     walk(folder.Folders)
                                                 Next
                                             End Sub
            walk(m_folders)
            Return result
        End Function

        ''' <summary>
        ''' The next entry id. Ids are numbered in the order things are made, so a store filled the
        ''' same way gets the same ids in every run, as a real store keeps them.
        ''' </summary>
        Friend Function NewId() As String
            m_lastId += 1
            Return "0000000038A1BB1005E5101AA1BB08002B2A56C2" & m_lastId.ToString("X8")
        End Function
    End Class

    Public Class MAPIFolder
        Private ReadOnly m_session As [NameSpace]
        Private ReadOnly m_parent As MAPIFolder
        Private ReadOnly m_name As String
        Private ReadOnly m_itemType As OlItemType
        Private ReadOnly m_entryId As String
        Private ReadOnly m_storeId As String
        Private ReadOnly m_items As Items
        Private ReadOnly m_folders As Folders

        Friend Sub New(ByVal session As [NameSpace], ByVal parent As MAPIFolder, ByVal name As String, ByVal itemType As OlItemType, ByVal storeId As String)
            m_session = session
            m_parent = parent
            m_name = name
            m_itemType = itemType
            m_entryId = session.NewId()
            m_storeId = storeId
            m_items = New Items(Me)
            m_folders = New Folders(Me)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return m_entryId
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return m_storeId
            End Get
        End Property

        Public ReadOnly Property DefaultItemType As OlItemType
            Get
                Return m_itemType
            End Get
        End Property

        Public ReadOnly Property FolderPath As String
            Get
                If m_parent Is Nothing Then Return "\\" & m_name
                Return m_parent.FolderPath & "\" & m_name
            End Get
        End Property

        Public ReadOnly Property FullFolderPath As String
            Get
                Return FolderPath
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return m_session
            End Get
        End Property

        Public ReadOnly Property Items As Items
            Get
                Return m_items
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return m_folders
            End Get
        End Property

        ''' <summary>An explorer on this folder, in front of the other windows.</summary>
        Public Function GetExplorer() As Explorer
            Dim result As New Explorer(Me)
            result.Activate()
            Return result
        End Function
    End Class

    Public Class Folders
        Private ReadOnly m_owner As MAPIFolder
        Friend ReadOnly List As New List(Of MAPIFolder)

        Friend Sub New(ByVal owner As MAPIFolder)
            m_owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>By position from 1, or by name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then
                    Dim found As MAPIFolder = List.Find(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New System.Runtime.InteropServices.COMException("The folder " & CStr(Index) & " does not exist.")
                    Return found
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A subfolder; olFolderContacts makes a contacts folder, else it holds the parent's type.</summary>
        Public Function Add(ByVal Name As String, Optional ByVal Type As Object = Nothing) As MAPIFolder
            Dim itemType As OlItemType = m_owner.DefaultItemType
            If Type IsNot Nothing AndAlso TypeOf Type IsNot Missing Then
                ' Any folder type other than olFolderContacts makes a mail folder here, while
                ' Outlook makes a folder of the matching kind, such as a calendar or task folder.
                itemType = If(CInt(Type) = OlDefaultFolders.olFolderContacts, OlItemType.olContactItem, OlItemType.olMailItem)
            End If
            Dim folder As New MAPIFolder(m_owner.Session, m_owner, Name, itemType, m_owner.StoreID)
            List.Add(folder)
            Return folder
        End Function
    End Class

    Public Class Items
        Public Event ItemAdd(ByVal Item As Object)
        Private ReadOnly m_folder As MAPIFolder
        Private ReadOnly m_list As New List(Of Object)
        Private m_cursor As Integer

        Friend Sub New(ByVal folder As MAPIFolder)
            m_folder = folder
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                ' A string index that is not a number fails in CInt here, while Outlook matches a
                ' string against the items' default property.
                Return m_list(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' An unsaved item of the folder's type, of an OlItemType, or of a message class
        ''' ("IPM.Schedule.Meeting.Request", "REPORT.IPM.Note.NDR"); Save puts it into the folder.
        ''' </summary>
        Public Function Add(Optional ByVal Type As Object = Nothing) As Object
            If Type Is Nothing OrElse TypeOf Type Is Missing Then Type = m_folder.DefaultItemType
            If TypeOf Type Is String Then
                If CStr(Type).StartsWith("REPORT.", StringComparison.OrdinalIgnoreCase) Then Return New ReportItem(m_folder)
                If CStr(Type).StartsWith("IPM.Schedule.Meeting", StringComparison.OrdinalIgnoreCase) Then Return New MeetingItem(m_folder)
                If CStr(Type).StartsWith("IPM.Post", StringComparison.OrdinalIgnoreCase) Then Return New PostItem(m_folder)
                If CStr(Type).StartsWith("IPM.Contact", StringComparison.OrdinalIgnoreCase) Then Return New ContactItem(m_folder)
                Return New MailItem(m_folder)
            End If
            Select Case CType(Type, OlItemType)
                Case OlItemType.olContactItem : Return New ContactItem(m_folder)
                Case OlItemType.olPostItem : Return New PostItem(m_folder)
                Case Else : Return New MailItem(m_folder)
            End Select
        End Function

        Public Function GetFirst() As Object
            m_cursor = 0
            Return GetNext()
        End Function

        Public Function GetNext() As Object
            If m_cursor >= m_list.Count Then Return Nothing
            m_cursor += 1
            Return m_list(m_cursor - 1)
        End Function

        Friend Function Contains(ByVal item As Object) As Boolean
            Return m_list.Contains(item)
        End Function

        Friend Sub Insert(ByVal item As Object)
            m_list.Add(item)
            RaiseEvent ItemAdd(item)
        End Sub

        Friend Sub Remove(ByVal item As Object)
            m_list.Remove(item)
        End Sub
    End Class

    ''' <summary>What every stored item has: an entry id, a folder, a subject and categories.</summary>
    Public MustInherit Class OutlookItem
        Private ReadOnly m_entryId As String
        Private m_parent As MAPIFolder

        Friend Sub New(ByVal folder As MAPIFolder)
            m_parent = folder
            m_entryId = folder.Session.NewId()
        End Sub

        Public ReadOnly Property EntryID As String
            Get
                Return m_entryId
            End Get
        End Property

        Public ReadOnly Property Parent As Object
            Get
                Return m_parent
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return m_parent.Session
            End Get
        End Property

        Public Property Subject As String = ""
        ''' <summary>Category names separated by ", ".</summary>
        Public Property Categories As String = ""

        ''' <summary>Puts the item into its folder, once.</summary>
        Public Sub Save()
            If Not m_parent.Items.Contains(Me) Then m_parent.Items.Insert(Me)
        End Sub

        Public Sub Delete()
            ' Delete only drops the item from its folder here, while Outlook moves it to Deleted
            ' Items unless it is already there.
            m_parent.Items.Remove(Me)
        End Sub

        Public Function Move(ByVal DestFldr As MAPIFolder) As Object
            m_parent.Items.Remove(Me)
            m_parent = DestFldr
            DestFldr.Items.Insert(Me)
            Return Me
        End Function
    End Class

    ''' <summary>Mail, post, meeting and report items: sender, recipients and the item events.</summary>
    Public MustInherit Class MessageItem
        Inherits OutlookItem

        Public Event Reply(ByVal Response As Object, ByRef Cancel As Boolean)
        Public Event ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean)
        Public Event Forward(ByVal Forward As Object, ByRef Cancel As Boolean)
        Public Event Send(ByRef Cancel As Boolean)
        Public Event Close(ByRef Cancel As Boolean)

        Private ReadOnly m_recipients As New Recipients

        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub

        ''' <summary>The sender's address entry; Nothing for an item not yet sent.</summary>
        Public Property Sender As AddressEntry

        Public ReadOnly Property SenderName As String
            Get
                Return If(Sender Is Nothing, "", Sender.Name)
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddress As String
            Get
                Return If(Sender Is Nothing, "", Sender.Address)
            End Get
        End Property

        Public ReadOnly Property Recipients As Recipients
            Get
                Return m_recipients
            End Get
        End Property

        ''' <summary>The item's inspector, made when it has none open.</summary>
        Public ReadOnly Property GetInspector As Inspector
            Get
                Dim open As Inspector = Session.Application.OpenInspector(Me)
                Return If(open, New Inspector(Me))
            End Get
        End Property

        ''' <summary>Raises Reply; the response (to the sender) unless a handler cancels.</summary>
        Public Function DoReply() As MailItem
            Dim response As MailItem = NewResponse("RE: ", True, False)
            Dim cancel As Boolean = False
            RaiseEvent Reply(response, cancel)
            Return If(cancel, Nothing, response)
        End Function

        ''' <summary>Raises ReplyAll; the response goes to the sender and every recipient.</summary>
        Public Function DoReplyAll() As MailItem
            Dim response As MailItem = NewResponse("RE: ", True, True)
            Dim cancel As Boolean = False
            RaiseEvent ReplyAll(response, cancel)
            Return If(cancel, Nothing, response)
        End Function

        ''' <summary>Raises Forward; the response has no recipients yet.</summary>
        Public Function DoForward() As MailItem
            Dim response As MailItem = NewResponse("FW: ", False, False)
            Dim cancel As Boolean = False
            RaiseEvent Forward(response, cancel)
            Return If(cancel, Nothing, response)
        End Function

        ''' <summary>
        ''' Raises Application.ItemSend, then Send; unless cancelled, the item moves to Sent Items
        ''' and its inspector closes. Returns True when sent.
        ''' </summary>
        Public Function DoSend() As Boolean
            Dim app As Application = Session.Application
            Dim cancel As Boolean = app.RaiseItemSend(Me)
            If Not cancel Then RaiseEvent Send(cancel)
            If cancel Then Return False
            Dim open As Inspector = app.OpenInspector(Me)
            If open IsNot Nothing Then app.CloseWindow(open)
            ' The recipients are never checked and the Outbox is skipped: unless a handler
            ' cancels, the item goes straight to Sent Items. Outlook raises an error for
            ' unresolved recipients and keeps a sent item in the Outbox until it is delivered.
            Move(Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail))
            Return True
        End Function

        ''' <summary>Raises Close; True unless a handler cancels.</summary>
        Friend Function RaiseClose() As Boolean
            Dim cancel As Boolean = False
            RaiseEvent Close(cancel)
            Return Not cancel
        End Function

        Private Function NewResponse(ByVal prefix As String, ByVal toSender As Boolean, ByVal toAll As Boolean) As MailItem
            Dim response As New MailItem(Session.GetDefaultFolder(OlDefaultFolders.olFolderDrafts))
            ' The prefix is added even when the subject already starts with it, so replying to
            ' "RE: Lunch" gives "RE: RE: Lunch". Outlook does not repeat the prefix.
            response.Subject = prefix & Subject
            If toSender AndAlso Sender IsNot Nothing Then response.Recipients.Add(Sender.Name & " <" & Sender.Address & ">")
            If toAll Then
                For Each recipient As Recipient In m_recipients.List
                    response.Recipients.Add(recipient.Name & " <" & recipient.Address & ">")
                Next
            End If
            Return response
        End Function
    End Class

    Public Class MailItem
        Inherits MessageItem
        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub
    End Class

    Public Class PostItem
        Inherits MessageItem
        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub
    End Class

    Public Class MeetingItem
        Inherits MessageItem
        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub
    End Class

    Public Class ReportItem
        Inherits MessageItem
        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub
    End Class

    Public Class ContactItem
        Inherits OutlookItem

        Friend Sub New(ByVal folder As MAPIFolder)
            MyBase.New(folder)
        End Sub

        Public Property FullName As String = ""
        Public Property FileAs As String = ""
        Public Property Email1Address As String = ""
        Public Property Email1AddressType As String = ""
        Public Property Email2Address As String = ""
        Public Property Email3Address As String = ""

        ''' <summary>A plain contact window: Save saves the contact and closes, Close only closes.</summary>
        Public Sub Display(Optional ByVal Modal As Object = False)
            Dim window As New Form
            Dim fields As New TableLayoutPanel With {.Dock = DockStyle.Top, .ColumnCount = 2, .AutoSize = True}
            Dim boxes As New List(Of TextBox)
            For Each caption As String In {"Full Name", "File As", "E-mail", "E-mail 2", "E-mail 3", "Categories"}
                fields.Controls.Add(New Label With {.Text = caption, .AutoSize = True})
                Dim box As New TextBox With {.Width = 260}
                boxes.Add(box)
                fields.Controls.Add(box)
            Next
            Dim values() As String = {FullName, FileAs, Email1Address, Email2Address, Email3Address, Categories}
            For i As Integer = 0 To values.Length - 1
                boxes(i).Text = values(i)
            Next
            Dim saveButton As New Button With {.Text = "Save", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim closeButton As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            AddHandler saveButton.Click, Sub()
                                             FullName = boxes(0).Text : FileAs = boxes(1).Text : Email1Address = boxes(2).Text
                                             Email2Address = boxes(3).Text : Email3Address = boxes(4).Text : Categories = boxes(5).Text
                                             Save()
                                         End Sub
            window.Text = If(FullName = "", "Untitled", FullName) & " - Contact"
            window.ClientSize = New Drawing.Size(360, 230)
            window.Controls.AddRange(New Control() {fields, saveButton, closeButton})
            window.AcceptButton = saveButton : window.CancelButton = closeButton
            If CBool(Modal) Then
                window.ShowDialog()
                window.Dispose()
            Else
                window.Show()
            End If
        End Sub
    End Class

    Public Class Recipients
        Friend ReadOnly List As New List(Of Recipient)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Recipient
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(ByVal Name As String) As Recipient
            Dim result As New Recipient(Name)
            List.Add(result)
            Return result
        End Function

        ''' <summary>True when every recipient has an address.</summary>
        Public Function ResolveAll() As Boolean
            ' No address book is searched here. A recipient counts as resolved only when its text
            ' held an address, either in angle brackets or with an @. A bare name fails, though
            ' Outlook could resolve it.
            Return List.TrueForAll(Function(r) r.Address <> "")
        End Function
    End Class

    Public Class Recipient
        Private ReadOnly m_entry As AddressEntry

        ''' <summary>"Name &lt;address&gt;", or a plain address that serves as the name too.</summary>
        Friend Sub New(ByVal text As String)
            Dim open As Integer = text.LastIndexOf("<"c)
            If open >= 0 AndAlso text.EndsWith(">") Then
                m_entry = New AddressEntry(text.Substring(0, open).Trim(), text.Substring(open + 1, text.Length - open - 2).Trim())
            ElseIf text.Contains("@") Then
                m_entry = New AddressEntry(text.Trim(), text.Trim())
            Else
                m_entry = New AddressEntry(text.Trim(), "")
            End If
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_entry.Name
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return m_entry.Address
            End Get
        End Property

        Public ReadOnly Property AddressEntry As AddressEntry
            Get
                Return m_entry
            End Get
        End Property
    End Class

    Public Class AddressEntry
        Friend Sub New(ByVal name As String, ByVal address As String)
            Me.Name = name
            Me.Address = address
            Type = If(address = "", "", "SMTP")
        End Sub

        Public Property Name As String
        Public Property Address As String
        Public Property Type As String
    End Class

    Public Class Explorer
        Public Event SelectionChange()
        Private ReadOnly m_session As [NameSpace]
        Private m_folder As MAPIFolder
        Private ReadOnly m_selected As New List(Of Object)

        Friend Sub New(ByVal folder As MAPIFolder)
            m_session = folder.Session
            m_folder = folder
        End Sub

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return m_session
            End Get
        End Property

        ''' <summary>Moving to another folder empties the selection.</summary>
        Public Property CurrentFolder As MAPIFolder
            Get
                Return m_folder
            End Get
            Set(ByVal value As MAPIFolder)
                ' Switching folders raises only SelectionChange here. Outlook also raises
                ' BeforeFolderSwitch, which can cancel the switch, and FolderSwitch.
                m_folder = value
                m_selected.Clear()
                RaiseEvent SelectionChange()
            End Set
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return New Selection(m_selected)
            End Get
        End Property

        Public Sub AddToSelection(ByVal Item As Object)
            If Not m_selected.Contains(Item) Then m_selected.Add(Item)
            RaiseEvent SelectionChange()
        End Sub

        Public Sub ClearSelection()
            m_selected.Clear()
            RaiseEvent SelectionChange()
        End Sub

        Public Sub Activate()
            m_session.Application.BringToFront(Me)
        End Sub
    End Class

    Public Class Selection
        Private ReadOnly m_items As List(Of Object)

        Friend Sub New(ByVal items As List(Of Object))
            m_items = New List(Of Object)(items)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_items.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return m_items(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Inspector
        Private ReadOnly m_item As MessageItem

        Friend Sub New(ByVal item As MessageItem)
            m_item = item
        End Sub

        Public ReadOnly Property CurrentItem As Object
            Get
                Return m_item
            End Get
        End Property

        Public Sub Display()
            Activate()
        End Sub

        Public Sub Activate()
            m_item.Session.Application.BringToFront(Me)
        End Sub

        ''' <summary>Raises the item's Close event; the window closes unless a handler cancels.</summary>
        Public Sub Close(Optional ByVal SaveMode As Object = Nothing)
            ' SaveMode is ignored here, so the item is neither saved nor discarded when the window
            ' closes. Outlook saves, discards or prompts according to that value.
            If m_item.RaiseClose() Then m_item.Session.Application.CloseWindow(Me)
        End Sub
    End Class

    Public Class Categories
        Private ReadOnly m_list As New List(Of Category)

        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        ''' <summary>Counted from 1.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Category
            Get
                Return m_list(CInt(Index) - 1)
            End Get
        End Property

        Public Function Add(ByVal Name As String) As Category
            Dim result As New Category(Name)
            m_list.Add(result)
            Return result
        End Function
    End Class

    Public Class Category
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

End Namespace

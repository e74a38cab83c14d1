' The example host's user: a stand-in for Outlook's user interface. Each typed command (one a line)
' does what a user would do in Outlook (fill the store, move the explorer, select, open, reply,
' send, click the module's button, press a key, open the options) and returns what it did.
Imports System.Text

Public Class CommandRunner
    Public Const ModuleProgId As String = "CAddEmailAddress_NET.CAddEmailAddress"

    Private ReadOnly m_answer As Boolean
    Private ReadOnly m_out As New StringBuilder

    Public ReadOnly Property Engine As Engine
    Public ReadOnly Property App As Outlook.Application

    Public Sub New(ByVal engine As Engine, ByVal answerDialogs As Boolean)
        Me.Engine = engine
        App = engine.olApp
        m_answer = answerDialogs
        AddHandler engine.Said, AddressOf Print
    End Sub

    ''' <summary>The explorer that Start opened.</summary>
    Public Property Explorer As Outlook.Explorer
    ''' <summary>True after "quit".</summary>
    Public Property Quit As Boolean

    ''' <summary>Creates and starts the module, then opens an explorer on the Inbox.</summary>
    Public Function Start() As String
        Return Capture(Sub()
                           Engine.LoadModule(ModuleProgId)
                           Print("started " & ModuleProgId)
                           Explorer = Engine.OpenExplorer(App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
                           Print("explorer opened on " & Explorer.CurrentFolder.FolderPath)
                       End Sub)
    End Function

    ''' <summary>Runs one command line and returns what it printed ("" for a blank line or a # comment).</summary>
    Public Function Execute(ByVal line As String) As String
        line = If(line, "").Trim()
        If line = "" OrElse line.StartsWith("#") Then Return ""
        Return Capture(Sub() Run(line))
    End Function

    Private Function Capture(ByVal action As Action) As String
        m_out.Clear()
        Using answerer As DialogAnswerer = If(m_answer, New DialogAnswerer(AddressOf Print), Nothing)
            Try
                action()
            Catch ex As Exception
                Print("error: " & ex.Message)
            End Try
        End Using
        Return m_out.ToString().TrimEnd()
    End Function

    Private Sub Print(ByVal text As String)
        m_out.AppendLine(text)
    End Sub

    Private Sub Run(ByVal line As String)
        Dim verb As String = line.Split(" "c)(0).ToLowerInvariant()
        Dim parts() As String = line.Substring(verb.Length).Split("|"c)
        Dim arg As String = parts(0).Trim()
        Dim fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part As String In parts.Skip(1)
            Dim colon As Integer = part.IndexOf(":"c)
            If colon < 0 Then fields(part.Trim()) = "" Else fields(part.Substring(0, colon).Trim()) = part.Substring(colon + 1).Trim()
        Next
        Dim value As Func(Of String, String) = Function(k) If(fields.ContainsKey(k), fields(k), "")
        Select Case verb
            Case "folder"
                Dim cut As Integer = arg.TrimEnd("\"c).LastIndexOf("\"c)
                Dim parent As Outlook.MAPIFolder = FindFolder(If(cut < 0, "", arg.Substring(0, cut)))
                Dim created As Outlook.MAPIFolder = parent.Folders.Add(arg.Substring(cut + 1).Trim("\"c), If(fields.ContainsKey("contacts"), CObj(Outlook.OlDefaultFolders.olFolderContacts), Nothing))
                Print("folder " & created.FolderPath & " (" & If(created.DefaultItemType = Outlook.OlItemType.olContactItem, "contacts", "mail") & ")")
            Case "category"
                App.Session.Categories.Add(arg)
                Print("category """ & arg & """")
            Case "mail", "deliver"
                Dim folder As Outlook.MAPIFolder = FindFolder(If(verb = "deliver", "Inbox", arg))
                Dim item As Outlook.MessageItem = CType(folder.Items.Add(If(value("class") = "", CObj(Outlook.OlItemType.olMailItem), value("class"))), Outlook.MessageItem)
                If value("from") <> "" Then item.Sender = App.Session.CreateRecipient(value("from")).AddressEntry
                Fill(item, fields)
                item.Save()
                Print("item " & folder.Items.Count & " in " & folder.FolderPath & ": " & ItemText(item))
            Case "contact"
                Dim folder As Outlook.MAPIFolder = FindFolder(arg)
                Dim contact As Outlook.ContactItem = CType(folder.Items.Add(Outlook.OlItemType.olContactItem), Outlook.ContactItem)
                Dim addresses() As String = value("email").Split(";"c).Select(Function(a) a.Trim()).Concat({"", "", ""}).ToArray()
                contact.FullName = value("name") : contact.FileAs = value("name")
                contact.Email1Address = addresses(0) : contact.Email2Address = addresses(1) : contact.Email3Address = addresses(2)
                contact.Email1AddressType = If(addresses(0) = "", "", "SMTP")
                contact.Categories = value("categories")
                contact.Save()
                Print("item " & folder.Items.Count & " in " & folder.FolderPath & ": " & ItemText(contact))
            Case "goto"
                Explorer.CurrentFolder = FindFolder(arg)
                Explorer.Activate()
                Print("explorer on " & Explorer.CurrentFolder.FolderPath & " (" & Explorer.CurrentFolder.Items.Count & " items)")
            Case "select"
                Dim items As Outlook.Items = Explorer.CurrentFolder.Items
                Explorer.Activate()
                Explorer.ClearSelection()
                Dim numbers As IEnumerable(Of Integer) = If(arg.ToLowerInvariant() = "all", Enumerable.Range(1, items.Count),
                    arg.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(n) CInt(n)))
                For Each n As Integer In numbers
                    Explorer.AddToSelection(items(n))
                    Print("selected " & n & ": " & ItemText(items(n)))
                Next
                If Explorer.Selection.Count = 0 Then Print("nothing selected")
            Case "open"
                Dim item As Object = Explorer.CurrentFolder.Items(CInt(arg))
                If Not TypeOf item Is Outlook.MessageItem Then Throw New ArgumentException("only messages open in an inspector here")
                Engine.OpenInspector(item)
                Print("inspector opened on " & ItemText(item))
            Case "new"
                Dim item As Outlook.MailItem = CType(App.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
                Fill(item, fields)
                Engine.OpenInspector(item)
                Print("inspector opened on a new " & ItemText(item))
            Case "reply", "replyall", "forward"
                Dim item As Outlook.MessageItem
                If TypeOf App.ActiveWindow() Is Outlook.Inspector Then
                    item = App.ActiveInspector().CurrentItem
                ElseIf Explorer.Selection.Count > 0 Then
                    item = TryCast(Explorer.Selection(1), Outlook.MessageItem)
                End If
                If item Is Nothing Then Throw New InvalidOperationException("no message in front or selected")
                Dim response As Outlook.MailItem = If(verb = "reply", item.DoReply(), If(verb = "replyall", item.DoReplyAll(), item.DoForward()))
                If response Is Nothing Then
                    Print(verb & " cancelled")
                Else
                    Engine.OpenInspector(response)
                    Print("inspector opened on " & ItemText(response))
                End If
            Case "send"
                Dim inspector As Outlook.Inspector = ActiveInspector()
                Dim item As Outlook.MessageItem = inspector.CurrentItem
                If item.DoSend() Then
                    Print("sent " & ItemText(item) & "; now in " & CType(item.Parent, Outlook.MAPIFolder).FolderPath)
                    Engine.InspectorClosed(inspector)
                Else
                    Print("sending cancelled")
                End If
            Case "close"
                Dim inspector As Outlook.Inspector = ActiveInspector()
                Dim item As Outlook.MessageItem = inspector.CurrentItem
                inspector.Close()
                If item.GetInspector Is inspector Then
                    Print("closing cancelled")
                Else
                    Print("inspector closed on """ & item.Subject & """")
                    Engine.InspectorClosed(inspector)
                End If
            Case "button", "menu"
                Dim window As String = Host.Engine.WindowText(App.ActiveWindow())
                Dim clicked As ModuleControl = Engine.Click(arg, verb = "menu")
                Print(If(clicked Is Nothing, "no such " & verb & " on " & window, "clicked the " & verb & " """ & clicked.Caption & """ on " & window))
            Case "key"
                Dim keystroke As HookLibrary.KeyStroke = YSUtil_ConvertToHotkey(arg)
                Dim count As Integer = Engine.PressKey(keystroke)
                Print(YSUtil_GetHotkeyDisplayText(keystroke) & ": " & If(count = 0, "no module's hotkey", "hotkey of " & count & " module(s)"))
            Case "options"
                Print("options closed with " & New PageHost(Engine).ShowOptions().ToString())
            Case "list"
                Dim folder As Outlook.MAPIFolder = If(arg = "", Explorer.CurrentFolder, FindFolder(arg))
                Print(folder.FolderPath & ": " & folder.Items.Count & " item(s)")
                For i As Integer = 1 To folder.Items.Count
                    Print("  " & i & ". " & ItemText(folder.Items(i)))
                Next
            Case "quit"
                Engine.Shutdown()
                Quit = True
                Print("shut down")
            Case Else
                Print("unknown command: " & verb)
        End Select
    End Sub

    ''' <summary>"\\Personal Folders\Inbox\Clients", or a path from the first store's root ("Inbox\Clients", "" for the root).</summary>
    Public Function FindFolder(ByVal path As String) As Outlook.MAPIFolder
        Dim names As List(Of String) = path.Trim().Split("\"c).Where(Function(n) n.Trim() <> "").Select(Function(n) n.Trim()).ToList()
        Dim folder As Outlook.MAPIFolder = App.Session.Folders(1)
        If path.Trim().StartsWith("\\") Then
            folder = App.Session.Folders(names(0))
            names.RemoveAt(0)
        End If
        For Each name As String In names
            folder = folder.Folders(name)
        Next
        Return folder
    End Function

    Private Function ActiveInspector() As Outlook.Inspector
        Dim inspector As Outlook.Inspector = App.ActiveInspector()
        If inspector Is Nothing Then Throw New InvalidOperationException("no inspector is open")
        Return inspector
    End Function

    Private Sub Fill(ByVal item As Outlook.MessageItem, ByVal fields As Dictionary(Of String, String))
        If fields.ContainsKey("to") Then
            For Each recipient As String In fields("to").Split(";"c).Where(Function(r) r.Trim() <> "")
                item.Recipients.Add(recipient.Trim())
            Next
        End If
        If fields.ContainsKey("subject") Then item.Subject = fields("subject")
        If fields.ContainsKey("categories") Then item.Categories = fields("categories")
    End Sub

    ''' <summary>Type, subject, sender and recipients of a message; name, addresses of a contact; categories.</summary>
    Public Shared Function ItemText(ByVal item As Object) As String
        Dim text As String = item.GetType().Name
        If TypeOf item Is Outlook.MessageItem Then
            Dim message As Outlook.MessageItem = CType(item, Outlook.MessageItem)
            text &= " """ & message.Subject & """"
            If message.Sender IsNot Nothing Then text &= " from " & Address(message.Sender.Name, message.Sender.Address)
            Dim names As New List(Of String)
            For i As Integer = 1 To message.Recipients.Count
                names.Add(Address(message.Recipients(i).Name, message.Recipients(i).Address))
            Next
            If names.Count > 0 Then text &= " to " & String.Join("; ", names)
        ElseIf TypeOf item Is Outlook.ContactItem Then
            Dim contact As Outlook.ContactItem = CType(item, Outlook.ContactItem)
            text &= " " & contact.FullName & " <" & String.Join("; ", {contact.Email1Address, contact.Email2Address, contact.Email3Address}.Where(Function(a) a <> "")) & ">"
        End If
        Dim categories As String = CType(item, Outlook.OutlookItem).Categories
        Return text & If(categories = "", "", " [" & categories & "]")
    End Function

    Private Shared Function Address(ByVal name As String, ByVal addr As String) As String
        Return If(addr = "" OrElse addr = name, name, name & " <" & addr & ">")
    End Function
End Class

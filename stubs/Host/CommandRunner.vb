' The example host's user: a stand-in for Outlook's user interface. Each typed command (one a line)
' does what a user would do in Outlook (fill the store, move the explorer, select, open, reply,
' send, click the module's button, press a key, open the options) and returns what it did.

Public Class CommandRunner
    Public Const ModuleProgId As String = "CAddEmailAddress_NET.CAddEmailAddress"

    Private ReadOnly m_answer As Boolean
    Private ReadOnly m_out As New Text.StringBuilder
    Public ReadOnly Property Engine As Engine
    Public ReadOnly Property App As Outlook.Application
    Public Property Explorer As Outlook.Explorer ' opened by Start
    Public Property Quit As Boolean ' set by "quit"

    ''' <summary>answerDialogs: print and answer the add-in's windows (see DialogAnswerer).</summary>
    Public Sub New(ByVal engine As Engine, ByVal answerDialogs As Boolean)
        Me.Engine = engine
        App = engine.olApp
        m_answer = answerDialogs
        AddHandler engine.Said, AddressOf Print
    End Sub

    ''' <summary>Creates and starts the module, then opens an explorer on the Inbox.</summary>
    Public Function Start() As String
        Return Capture(Sub()
                           Engine.LoadModule(ModuleProgId)
                           Explorer = Engine.OpenExplorer(App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
                           Print("started " & ModuleProgId & "; explorer on " & Explorer.CurrentFolder.FolderPath)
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
            If m_answer Then DialogAnswerer.WaitForOpenForms()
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
            Dim colon As Integer = If(part.Contains(":"), part.IndexOf(":"c), part.Length)
            fields(part.Substring(0, colon).Trim()) = part.Substring(Math.Min(colon + 1, part.Length)).Trim()
        Next
        Dim value As Func(Of String, String) = Function(k) If(fields.ContainsKey(k), fields(k), "")
        Select Case verb
            Case "folder"
                Dim cut As Integer = arg.LastIndexOf("\"c)
                Dim parent As Outlook.MAPIFolder = FindFolder(If(cut < 0, "", arg.Substring(0, cut)))
                Dim created As Outlook.MAPIFolder = parent.Folders.Add(arg.Substring(cut + 1), If(fields.ContainsKey("contacts"), CObj(Outlook.OlDefaultFolders.olFolderContacts), Nothing))
                Print("folder " & created.FolderPath & If(created.DefaultItemType = Outlook.OlItemType.olContactItem, " (contacts)", " (mail)"))
            Case "category"
                App.Session.Categories.Add(arg)
                Print("category """ & arg & """")
            Case "mail", "deliver"
                Dim folder As Outlook.MAPIFolder = FindFolder(If(verb = "deliver", "Inbox", arg))
                Dim item As Outlook.MessageItem = folder.Items.Add(If(value("class") = "", CObj(Outlook.OlItemType.olMailItem), value("class")))
                If value("from") <> "" Then item.Sender = App.Session.CreateRecipient(value("from")).AddressEntry
                Fill(item, fields)
                item.Save()
                Print("item " & folder.Items.Count & " in " & folder.FolderPath & ": " & ItemText(item))
            Case "contact"
                Dim folder As Outlook.MAPIFolder = FindFolder(arg)
                Dim contact As Outlook.ContactItem = folder.Items.Add(Outlook.OlItemType.olContactItem)
                Dim addresses() As String = (value("email") & ";;;").Split(";"c).Select(Function(a) a.Trim()).ToArray()
                contact.FullName = value("name") : contact.FileAs = value("name") : contact.Categories = value("categories")
                contact.Email1Address = addresses(0) : contact.Email2Address = addresses(1) : contact.Email3Address = addresses(2)
                contact.Email1AddressType = If(addresses(0) = "", "", "SMTP")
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
                For Each n As Integer In If(arg.ToLowerInvariant() = "all", Enumerable.Range(1, items.Count), arg.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(x) CInt(x)))
                    Explorer.AddToSelection(items(n))
                    Print("selected " & n & ": " & ItemText(items(n)))
                Next
                If Explorer.Selection.Count = 0 Then Print("nothing selected")
            Case "open"
                Dim item As Object = Explorer.CurrentFolder.Items(CInt(arg))
                ' Outlook opens contacts and other items in an inspector too, but this host opens
                ' one only on a message and throws for anything else, including a contact added by
                ' a "contact" line.
                If Not TypeOf item Is Outlook.MessageItem Then Throw New ArgumentException("only messages open in an inspector here")
                Engine.OpenInspector(item)
                Print("inspector opened on " & ItemText(item))
            Case "new"
                Dim item As Outlook.MailItem = App.CreateItem(Outlook.OlItemType.olMailItem)
                Fill(item, fields)
                Engine.OpenInspector(item)
                Print("inspector opened on a new " & ItemText(item))
            Case "reply", "replyall", "forward"
                Dim item As Outlook.MessageItem = If(TypeOf App.ActiveWindow() Is Outlook.Inspector, App.ActiveInspector().CurrentItem,
                                                     If(Explorer.Selection.Count > 0, TryCast(Explorer.Selection(1), Outlook.MessageItem), Nothing))
                If item Is Nothing Then Throw New InvalidOperationException("no message in front or selected")
                Dim response As Outlook.MailItem = If(verb = "reply", item.DoReply(), If(verb = "replyall", item.DoReplyAll(), item.DoForward()))
                If response Is Nothing Then Print(verb & " cancelled") : Return
                Engine.OpenInspector(response)
                Print("inspector opened on " & ItemText(response))
            Case "send", "close"
                Dim inspector As Outlook.Inspector = App.ActiveInspector()
                If inspector Is Nothing Then Throw New InvalidOperationException("no inspector is open")
                Dim item As Outlook.MessageItem = inspector.CurrentItem
                If verb = "send" Then
                    If Not item.DoSend() Then Print("sending cancelled") : Return
                    Print("sent " & ItemText(item) & "; now in " & item.Parent.FolderPath)
                Else
                    inspector.Close()
                    If item.GetInspector Is inspector Then Print("closing cancelled") : Return
                    Print("inspector closed on """ & item.Subject & """")
                End If
                ' In Outlook, sending from an inspector closes its window. Here the host does that
                ' step itself for both send and close: it drops that inspector's module buttons
                ' and menus and tells every module through InspectorClosed.
                Engine.InspectorClosed(inspector)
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

    ''' <summary>"\\Personal Folders\Inbox\Clients", or a path from the first store's root ("Inbox\Clients"; "" is the root).</summary>
    Public Function FindFolder(ByVal path As String) As Outlook.MAPIFolder
        Dim names As List(Of String) = path.Split("\"c).Select(Function(n) n.Trim()).Where(Function(n) n <> "").ToList()
        Dim folder As Outlook.MAPIFolder = App.Session.Folders(1)
        If path.Trim().StartsWith("\\") Then folder = App.Session.Folders(names(0)) : names.RemoveAt(0)
        For Each name As String In names
            folder = folder.Folders(name)
        Next
        Return folder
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

    ''' <summary>Type, subject, sender and recipients of a message, or name and addresses of a contact; categories.</summary>
    Public Shared Function ItemText(ByVal item As Object) As String
        Dim text As String = item.GetType().Name
        If TypeOf item Is Outlook.MessageItem Then
            text &= " """ & item.Subject & """"
            If item.Sender IsNot Nothing Then text &= " from " & Address(item.Sender.Name, item.Sender.Address)
            Dim names As IEnumerable(Of String) = Enumerable.Range(1, item.Recipients.Count).Select(Function(i) Address(item.Recipients(i).Name, item.Recipients(i).Address))
            If names.Any() Then text &= " to " & String.Join("; ", names)
        ElseIf TypeOf item Is Outlook.ContactItem Then
            text &= " " & item.FullName & " <" & String.Join("; ", New String() {item.Email1Address, item.Email2Address, item.Email3Address}.Where(Function(a) a <> "")) & ">"
        End If
        Return text & If(item.Categories = "", "", " [" & item.Categories & "]")
    End Function

    Private Shared Function Address(ByVal name As String, ByVal addr As String) As String
        Return If(addr = "" OrElse addr = name, name, name & " <" & addr & ">")
    End Function
End Class

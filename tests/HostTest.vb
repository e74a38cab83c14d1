' What every test starts from: empty settings, the example host's engine and Outlook stand-in with
' the module started on an Inbox explorer, as the host itself starts it; and the test's own answers
' to the modal dialogs that a step opens.
Imports ElnetoShared

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public MustInherit Class HostTest
    Implements IDisposable

    Protected ReadOnly Runner As Host.CommandRunner

    Protected Sub New()
        ClearSettings()
        Runner = New Host.CommandRunner(New Host.Engine(New Outlook.Application), False)
        Runner.Start()
    End Sub

    Protected Shared Sub ClearSettings()
        For Each section As String In {"AddEmailAddress", "ElnetoSoftware"}
            Try
                DeleteSetting(CYSUtil.YSUtil_GetAppTitle(), section)
            Catch ex As ArgumentException
            End Try
        Next
    End Sub

    Protected ReadOnly Property App As Outlook.Application
        Get
            Return Runner.App
        End Get
    End Property

    Protected Shared Function Setting(ByVal key As String) As String
        Return GetSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", key, "")
    End Function

    Protected Shared Sub SetSetting(ByVal key As String, ByVal value As String)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "AddEmailAddress", key, value)
    End Sub

    ''' <summary>Runs command lines; each modal dialog they open gets the next answer, in order.</summary>
    Protected Function Run(ByVal lines As String(), ParamArray answers As Action(Of Form)()) As Answers
        Dim result As New Answers(answers)
        Using result
            For Each line As String In lines
                result.Output.Add(Runner.Execute(line))
            Next
        End Using
        Return result
    End Function

    Protected Function Run(ByVal line As String, ParamArray answers As Action(Of Form)()) As Answers
        Return Run({line}, answers)
    End Function

    Protected Function Folder(ByVal path As String) As Outlook.MAPIFolder
        Return Runner.FindFolder(path)
    End Function

    ''' <summary>The contacts of a folder as "FullName <Email1> [Categories]".</summary>
    Protected Function Contacts(Optional ByVal path As String = "Contacts") As List(Of String)
        Dim result As New List(Of String)
        Dim items As Outlook.Items = Folder(path).Items
        For i As Integer = 1 To items.Count
            Dim c As Outlook.ContactItem = items(i)
            result.Add(c.FullName & " <" & c.Email1Address & ">" & If(c.Categories = "", "", " [" & c.Categories & "]"))
        Next
        Return result
    End Function

    ''' <summary>Presses the button whose caption (without the mnemonic) is text.</summary>
    Public Shared Function Press(ByVal text As String) As Action(Of Form)
        Return Sub(form) FindButton(form, text).PerformClick()
    End Function

    ''' <summary>The text of the form's control of that name.</summary>
    Public Shared Function FieldText(ByVal form As Form, ByVal name As String) As String
        Return form.Controls.Find(name, True)(0).Text
    End Function

    Public Shared Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Runner.Execute("quit")
    End Sub
End Class

''' <summary>
''' Answers the modal dialogs that open while it lives, in order, from a WinForms timer (it ticks
''' inside ShowDialog's loop), and keeps each dialog's description; a dialog beyond the answers
''' given is closed. An answer runs after the tick, so it may open a dialog of its own, which the
''' next answer meets.
''' </summary>
Public Class Answers
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly m_answers As Queue(Of Action(Of Form))
    Private ReadOnly m_timer As New Timer With {.Interval = 50}
    Private m_last As Form

    Public Sub New(ByVal answers As IEnumerable(Of Action(Of Form)))
        m_answers = New Queue(Of Action(Of Form))(answers)
        AddHandler m_timer.Tick, AddressOf OnTick
        m_timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If form Is Nothing OrElse form Is m_last Then Return
        m_last = form
        Seen.Add(Host.DialogAnswerer.Describe(form))
        Dim answer As Action(Of Form) = If(m_answers.Count = 0, Sub(f) f.Close(), m_answers.Dequeue())
        form.BeginInvoke(answer, form)
    End Sub

    ''' <summary>All that the dialogs showed and the commands printed.</summary>
    Public ReadOnly Property Text As String
        Get
            Return String.Join(Environment.NewLine, Seen.Concat(Output))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
        m_timer.Dispose()
    End Sub
End Class

' The example host's options dialog: a stand-in for the engine's options window, which hosts a
' module's property page. PageHost is the host object that the page (UC1) calls late-bound:
' OutlookApplication, Engine, OnStatusChange, SetHotHelp and ChooseHotkey.

Public Class PageHost
    Public Const PageProgId As String = "UC1_NET.UC1"

    Public ReadOnly Property OutlookApplication As Object
    ''' <summary>The engine (UC1 asks for "Engine" and "engine"; late binding ignores case).</summary>
    Public ReadOnly Property Engine As IEngineAPI
    ''' <summary>What the page last showed through SetHotHelp.</summary>
    Public Property HelpText As String = ""
    Public Property ErrorState As String = ""
    ' Set while ShowOptions' dialog is open.
    Private m_page As IModulePropAPI, m_apply As Button, m_status As Label

    Public Sub New(ByVal engine As Engine)
        Me.Engine = engine
        OutlookApplication = engine.olApp
    End Sub

    ''' <summary>The page's Dirty changed: Apply is enabled while it is dirty.</summary>
    Public Sub OnStatusChange()
        If m_apply IsNot Nothing Then m_apply.Enabled = m_page.Dirty
    End Sub

    ''' <summary>Shows the error state, or else the help text, in the status line.</summary>
    Public Sub SetHotHelp(ByVal helpText As String, ByVal errorState As String)
        Me.HelpText = If(helpText, "") : Me.ErrorState = If(errorState, "")
        If m_status Is Nothing Then Return
        m_status.ForeColor = If(Me.ErrorState <> "", Color.Red, SystemColors.ControlText)
        m_status.Text = If(Me.ErrorState <> "", Me.ErrorState, Me.HelpText)
    End Sub

    ''' <summary>A small dialog where the user presses a key; OK sets keystroke and returns Ok, else Cancel.</summary>
    Public Function ChooseHotkey(ByVal moduleName As String, ByRef keystroke As HookLibrary.KeyStroke) As MsgBoxResult
        Using dialog As New KeyDialog(moduleName, If(keystroke Is Nothing, Keys.None, keystroke.KeyData))
            If dialog.ShowDialog() <> DialogResult.OK OrElse dialog.Chosen = Keys.None Then Return MsgBoxResult.Cancel
            keystroke = New HookLibrary.KeyStroke(dialog.Chosen)
            Return MsgBoxResult.Ok
        End Using
    End Function

    ''' <summary>The options dialog: the page, a status line, OK / Cancel / Apply (OK and Apply call the page's Apply).</summary>
    Public Function ShowOptions() As DialogResult
        m_page = CType(CreateObject(PageProgId), IModulePropAPI)
        Dim view As Control = CType(m_page, Control)
        Using form As New Form, bar As New Panel, buttons As New FlowLayoutPanel, ok As New Button, cancel As New Button
            m_apply = New Button With {.Text = "Apply", .Enabled = False}
            m_status = New Label With {.AutoSize = False, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
            form.Text = "Options: Add Email Address"
            form.FormBorderStyle = FormBorderStyle.FixedDialog
            form.ClientSize = New Size(Math.Max(view.Width, 480), view.Height + 36)
            ok.Text = "OK" : cancel.Text = "Cancel" : cancel.DialogResult = DialogResult.Cancel
            buttons.Dock = DockStyle.Right : buttons.AutoSize = True : buttons.WrapContents = False
            buttons.Controls.AddRange(New Control() {ok, cancel, m_apply})
            bar.Dock = DockStyle.Bottom : bar.Height = 36
            bar.Controls.AddRange(New Control() {m_status, buttons})
            view.Dock = DockStyle.Fill
            form.Controls.AddRange(New Control() {view, bar})
            form.AcceptButton = ok : form.CancelButton = cancel
            AddHandler ok.Click, Sub()
                                     m_page.Apply()
                                     form.DialogResult = DialogResult.OK
                                 End Sub
            AddHandler m_apply.Click, Sub()
                                          m_page.Apply()
                                          OnStatusChange()
                                      End Sub
            m_page.SetHost(Me)
            Try
                Return form.ShowDialog()
            Finally
                m_apply.Dispose()
                m_page = Nothing : m_apply = Nothing : m_status = Nothing
            End Try
        End Using
    End Function

    ''' <summary>Takes each key pressed (with Ctrl, Shift, Alt; Enter and Escape too); OK and Cancel by mouse.</summary>
    Private Class KeyDialog
        Inherits Form
        Public Chosen As Keys
        Private ReadOnly m_key As New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleCenter, .BorderStyle = BorderStyle.Fixed3D}

        Public Sub New(ByVal moduleName As String, ByVal current As Keys)
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Text = "Choose Hotkey"
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(260, 110)
            m_key.SetBounds(8, 32, 244, 30)
            ok.SetBounds(96, 76, 75, 25) : cancel.SetBounds(177, 76, 75, 25)
            Controls.AddRange(New Control() {New Label With {.Text = "Press the hotkey for " & moduleName & ".", .AutoSize = True, .Location = New Point(8, 8)}, m_key, ok, cancel})
            AcceptButton = ok : CancelButton = cancel
            ShowKey(current)
        End Sub

        Private Sub ShowKey(ByVal keyData As Keys)
            Chosen = keyData
            m_key.Text = If(keyData = Keys.None, "(none)", YSUtil_GetHotkeyDisplayText(New HookLibrary.KeyStroke(keyData)))
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.ShiftKey, Keys.ControlKey, Keys.Menu : Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            ShowKey(keyData)
            Return True
        End Function
    End Class
End Class

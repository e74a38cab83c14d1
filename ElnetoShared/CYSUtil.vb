Imports System.Collections.Generic
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace ElnetoShared

    ''' <summary>Routines every module of the suite uses.</summary>
    Public Module CYSUtil

        ''' <summary>The application title under which the suite keeps its settings and logs.</summary>
        Public Function YSUtil_GetAppTitle() As String
            Return "Elneto"
        End Function

        ''' <summary>
        ''' (Re)creates dict from the file moduleName.lng beside this assembly: one "id&lt;TAB&gt;text"
        ''' a line; blank lines and lines starting with ';' are skipped. A missing file leaves dict empty.
        ''' </summary>
        Public Sub YSUtil_LoadLanguageStrings(ByRef dict As Dictionary(Of String, String), ByVal moduleName As String)
            dict = New Dictionary(Of String, String)
            Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(CFolder).Assembly.Location), moduleName & ".lng")
            If Not IO.File.Exists(file) Then Return
            For Each line As String In IO.File.ReadAllLines(file)
                Dim tab As Integer = line.IndexOf(vbTab)
                If line.StartsWith(";") OrElse tab < 0 Then Continue For
                dict(line.Substring(0, tab).Trim()) = line.Substring(tab + 1)
            Next
        End Sub

        ''' <summary>The text under key, or "" when dict is Nothing or lacks the key.</summary>
        Public Function YSUtil_GetHelpForControl(ByVal dict As Dictionary(Of String, String), ByVal key As String) As String
            Dim text As String = Nothing
            If dict IsNot Nothing AndAlso key IsNot Nothing AndAlso dict.TryGetValue(key, text) Then Return text
            Return ""
        End Function

        Public Function YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = "") As MsgBoxResult
            Return MsgBox(prompt, buttons, title)
        End Function

        ''' <summary>
        ''' Reads a Keys number ("113", as KeyStroke.ToString writes), a key name ("F5", "F2, Shift")
        ''' or a display text ("Ctrl+Shift+F2"). "" is no key.
        ''' </summary>
        Public Function YSUtil_ConvertToHotkey(ByVal text As String) As HookLibrary.KeyStroke
            Dim number As Integer
            If text Is Nothing OrElse text.Trim() = "" Then Return New HookLibrary.KeyStroke(Keys.None)
            If Integer.TryParse(text.Trim(), number) Then Return New HookLibrary.KeyStroke(CType(number, Keys))
            Dim keyData As Keys = Keys.None
            For Each part As String In text.Split("+"c)
                Select Case part.Trim().ToLowerInvariant()
                    Case "ctrl", "control" : keyData = keyData Or Keys.Control
                    Case "shift" : keyData = keyData Or Keys.Shift
                    Case "alt" : keyData = keyData Or Keys.Alt
                    Case Else : keyData = keyData Or CType([Enum].Parse(GetType(Keys), part.Trim(), True), Keys)
                End Select
            Next
            Return New HookLibrary.KeyStroke(keyData)
        End Function

        ''' <summary>E.g. "Ctrl+Shift+F2".</summary>
        Public Function YSUtil_GetHotkeyDisplayText(ByVal keystroke As HookLibrary.KeyStroke) As String
            Dim keyData As Keys = keystroke.KeyData
            Dim text As String = ""
            If (keyData And Keys.Control) = Keys.Control Then text &= "Ctrl+"
            If (keyData And Keys.Alt) = Keys.Alt Then text &= "Alt+"
            If (keyData And Keys.Shift) = Keys.Shift Then text &= "Shift+"
            Return text & (keyData And Keys.KeyCode).ToString()
        End Function

        ''' <summary>The user name the volume-licence server grants this machine, or "" when it refuses.</summary>
        Public Function YSUtil_GetUserNameFromVolumeLicenses() As String
            Try
                Return New ElnetoInterfaceEngine.VolumeLicenseServer().GetLicensedUserName(Environment.MachineName)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        ''' <summary>The suite's light blue background.</summary>
        Public Sub YSUtil_SetTheme(ByVal control As Control)
            control.BackColor = Color.FromArgb(234, 241, 250)
        End Sub

        Public Sub YSUtil_CenterForm(ByVal form As Form)
            Dim area As Rectangle = Screen.FromControl(form).WorkingArea
            form.StartPosition = FormStartPosition.Manual
            form.Location = New Point(area.Left + (area.Width - form.Width) \ 2, area.Top + (area.Height - form.Height) \ 2)
        End Sub

        ''' <summary>The Outlook class name of obj: "MailItem", "PostItem", "Inspector", "Explorer" …</summary>
        Public Function OutlookTypeName(ByVal obj As Object) As String
            Return TypeName(obj)
        End Function

    End Module

End Namespace

' Part of the example host, for scripts run headless (--answer): plays the user who answers the
' windows the add-in opens, modal or not. A WinForms timer (it ticks inside ShowDialog's message
' loop, and in the host's own) prints each new form's title and texts, then presses its
' AcceptButton or OK button.

Public Class DialogAnswerer
    Implements IDisposable

    Private ReadOnly m_timer As New Timer With {.Interval = 200}
    Private ReadOnly m_write As Action(Of String)
    ' Ticks since each form was first seen.
    Private ReadOnly m_seen As New Dictionary(Of Form, Integer)

    Public Sub New(ByVal write As Action(Of String))
        m_write = write
        AddHandler m_timer.Tick, AddressOf OnTick
        m_timer.Start()
    End Sub

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim form As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
        If form Is Nothing Then Return
        If Not m_seen.ContainsKey(form) Then
            m_seen(form) = 0
            m_write(Describe(form))
            Return
        End If
        m_seen(form) += 1
        Dim button As IButtonControl = If(form.AcceptButton, OkButton(form))
        If m_seen(form) = 2 AndAlso button IsNot Nothing Then
            m_write("  answered: " & CType(button, Control).Text.Replace("&", ""))
            form.BeginInvoke(New Action(AddressOf button.PerformClick)) ' after this tick: a timer waits for its own Tick to end
        ElseIf m_seen(form) Mod 10 = 2 Then
            m_write("  answered: closed")
            form.BeginInvoke(New Action(AddressOf form.Close))
        End If
    End Sub

    Private Shared Function OkButton(ByVal parent As Control) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Visible AndAlso c.Enabled AndAlso (CType(c, Button).DialogResult = DialogResult.OK OrElse c.Text.Replace("&", "").Trim().ToUpperInvariant() = "OK") Then Return c
            If OkButton(c) IsNot Nothing Then Return OkButton(c)
        Next
        Return Nothing
    End Function

    ''' <summary>The title, then one line per visible text, check box, list entry or grid row.</summary>
    Public Shared Function Describe(ByVal form As Form) As String
        Dim lines As New List(Of String) From {"dialog """ & form.Text & """"}
        ' A message box under Mono draws its text itself.
        Dim field As Reflection.FieldInfo = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field IsNot Nothing Then lines.Add("  " & CStr(field.GetValue(form)))
        AddTexts(form, lines)
        Return String.Join(Environment.NewLine, lines)
    End Function

    Private Shared Sub AddTexts(ByVal parent As Control, ByVal lines As List(Of String))
        For Each c As Control In parent.Controls
            If Not c.Visible Then Continue For
            If TypeOf c Is CheckBox Then
                lines.Add("  [" & If(CType(c, CheckBox).Checked, "x", " ") & "] " & c.Text)
            ElseIf TypeOf c Is ButtonBase Then
                lines.Add("  (" & c.Text.Replace("&", "") & ")")
            ElseIf TypeOf c Is ListBox Then
                For Each entry As Object In CType(c, ListBox).Items : lines.Add("  - " & CType(c, ListBox).GetItemText(entry)) : Next
            ElseIf TypeOf c Is DataGridView Then
                For Each row As DataGridViewRow In CType(c, DataGridView).Rows
                    If Not row.IsNewRow Then lines.Add("  | " & String.Join(" | ", row.Cells.Cast(Of DataGridViewCell)().Select(Function(cell) CStr(If(cell.Value, "")))))
                Next
            ElseIf (TypeOf c Is Label OrElse TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox) AndAlso c.Text.Trim() <> "" Then
                lines.Add("  " & c.Text.Trim())
            End If
            AddTexts(c, lines)
        Next
    End Sub

    ''' <summary>Keeps messages flowing until the windows left open (opened without ShowDialog) are answered.</summary>
    Public Shared Sub WaitForOpenForms()
        Do While Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible)
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
        m_timer.Dispose()
    End Sub
End Class

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Microsoft.Office.Interop

Namespace ElnetoShared

    Public Class CExtendedMAPIProperties

        ''' <summary>
        ''' A new Redemption safe wrapper for the item's type (mail, post, meeting, report, contact),
        ''' or Nothing for another type. The caller sets its Item.
        ''' </summary>
        Public Function SafeCreateObject(ByVal item As Object) As Object
            Select Case OutlookTypeName(item)
                Case "MailItem" : Return CreateObject("SSOutlook.SSSafeMailItem")
                Case "PostItem" : Return CreateObject("SSOutlook.SSSafePostItem")
                Case "MeetingItem" : Return CreateObject("SSOutlook.SSSafeMeetingItem")
                Case "ReportItem" : Return CreateObject("SSOutlook.SSSafeReportItem")
                Case "ContactItem" : Return CreateObject("SSOutlook.SSSafeContactItem")
                Case Else : Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' A modal dialog: prompt above the store's folder tree (check boxes when multiSelect, else
        ''' one selected folder); the folders in folders start checked/selected. OK replaces the
        ''' contents of folders with the picked ones, keyed EntryId &amp; ":" &amp; StoreId, and returns
        ''' True; Cancel returns False and changes nothing. title, when not "", is the window title.
        ''' </summary>
        Public Function PickOutlookFolders(ByVal app As Outlook.Application, ByVal multiSelect As Boolean, ByRef folders As Dictionary(Of String, CFolder), ByVal prompt As String, Optional ByVal title As String = "") As Boolean
            If folders Is Nothing Then folders = New Dictionary(Of String, CFolder)
            Dim picked As New List(Of Outlook.MAPIFolder)
            Using dialog As New Form, label As New Label, tree As New TreeView, buttons As New FlowLayoutPanel, ok As New Button, cancel As New Button
                dialog.Text = If(title = "", If(multiSelect, "Select Folders", "Select Folder"), title)
                dialog.ClientSize = New Drawing.Size(360, 380)
                dialog.MinimizeBox = False : dialog.MaximizeBox = False : dialog.ShowInTaskbar = False
                label.Text = prompt : label.Dock = DockStyle.Top : label.Height = 40 : label.Padding = New Padding(4)
                tree.Dock = DockStyle.Fill : tree.CheckBoxes = multiSelect : tree.HideSelection = False
                buttons.Dock = DockStyle.Bottom : buttons.FlowDirection = FlowDirection.RightToLeft : buttons.Height = 34
                ok.Text = "OK" : ok.DialogResult = DialogResult.OK
                cancel.Text = "Cancel" : cancel.DialogResult = DialogResult.Cancel
                buttons.Controls.AddRange(New Control() {cancel, ok})
                dialog.Controls.AddRange(New Control() {tree, label, buttons})
                dialog.AcceptButton = ok : dialog.CancelButton = cancel
                AddNodes(tree.Nodes, app.GetNamespace("MAPI").Folders, folders, tree)
                ' Mono's TreeView forgets a selection made after the start once the dialog closes: track it.
                Dim selected As TreeNode = tree.SelectedNode
                AddHandler tree.AfterSelect, Sub(sender, e) selected = e.Node
                tree.ExpandAll()
                YSUtil_SetTheme(dialog)
                dialog.StartPosition = FormStartPosition.CenterScreen
                If dialog.ShowDialog() <> DialogResult.OK Then Return False
                If multiSelect Then
                    CollectChecked(tree.Nodes, picked)
                ElseIf selected IsNot Nothing Then
                    picked.Add(CType(selected.Tag, Outlook.MAPIFolder))
                End If
            End Using
            folders.Clear()
            For Each folder As Outlook.MAPIFolder In picked
                folders(folder.EntryID & ":" & folder.StoreID) = New CFolder With {.Name = folder.Name, .EntryId = folder.EntryID, .StoreId = folder.StoreID}
            Next
            Return True
        End Function

        Private Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal olFolders As Outlook.Folders, ByVal current As Dictionary(Of String, CFolder), ByVal tree As TreeView)
            For i As Integer = 1 To olFolders.Count
                Dim folder As Outlook.MAPIFolder = olFolders(i)
                Dim node As TreeNode = nodes.Add(folder.Name)
                node.Tag = folder
                If current.ContainsKey(folder.EntryID & ":" & folder.StoreID) Then
                    node.Checked = True
                    If tree.SelectedNode Is Nothing Then tree.SelectedNode = node
                End If
                AddNodes(node.Nodes, folder.Folders, current, tree)
            Next
        End Sub

        Private Sub CollectChecked(ByVal nodes As TreeNodeCollection, ByVal picked As List(Of Outlook.MAPIFolder))
            For Each node As TreeNode In nodes
                If node.Checked Then picked.Add(CType(node.Tag, Outlook.MAPIFolder))
                CollectChecked(node.Nodes, picked)
            Next
        End Sub

    End Class

End Namespace

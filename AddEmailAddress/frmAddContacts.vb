' Lets the user review a list of message recipients in a grid and pick which of them to save as
' Outlook contacts, and under which category. The caller sets OutlookApp, ContactFolder,
' RecipientNames, RecipientAddresses and Categories before the form loads, because Load fills the
' grid straight from them. Load applies the theme and localized captions, then calls FillGrid,
' which calls InitializeGrid to set up the columns and the category drop-down before adding one
' row per recipient. OK walks the rows and hands each checked one to AddContact. FormClosed drops
' every Outlook reference the form holds.
Option Strict Off
Option Explicit On

Friend Class frmAddContacts
    Inherits System.Windows.Forms.Form

    ' represents the contact folder
    Private m_contactFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    ' contains the recipient name to add as a contact
    Private m_recipientNames As System.Collections.ObjectModel.Collection(Of Object)
    ' contains the recipient email address to add as a contact
    Private m_recipientAddresses As System.Collections.ObjectModel.Collection(Of Object)
    ''' <summary>
    ''' Default category text, pre-filled into each row and reused when a row's category is left
    ''' blank.
    ''' </summary>
    Private m_categories As String
    Private m_olApp As Microsoft.Office.Interop.Outlook.Application
    ''' <summary>
    ''' Localized captions keyed by numeric strings, filled in Load before any caption is read.
    ''' </summary>
    Private m_langStrings As Generic.Dictionary(Of String, String)

    Public Property ContactFolder() As Microsoft.Office.Interop.Outlook.MAPIFolder
        Get
            ContactFolder = m_contactFolder
        End Get
        Set(ByVal pContactFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
            If m_contactFolder IsNot Nothing Then
                m_contactFolder = Nothing
            End If
            m_contactFolder = pContactFolder
        End Set
    End Property

    Public Property RecipientNames() As System.Collections.ObjectModel.Collection(Of Object)
        Get
            RecipientNames = m_recipientNames
        End Get
        Set(ByVal pRecipientNames As System.Collections.ObjectModel.Collection(Of Object))
            If m_recipientNames IsNot Nothing Then
                m_recipientNames = Nothing
            End If
            m_recipientNames = pRecipientNames
        End Set
    End Property

    Public Property RecipientAddresses() As System.Collections.ObjectModel.Collection(Of Object)
        Get
            RecipientAddresses = m_recipientAddresses
        End Get
        Set(ByVal pRecipientAddresses As System.Collections.ObjectModel.Collection(Of Object))
            If m_recipientAddresses IsNot Nothing Then
                m_recipientAddresses = Nothing
            End If
            m_recipientAddresses = pRecipientAddresses
        End Set
    End Property

    Public Property OutlookApp() As Microsoft.Office.Interop.Outlook.Application
        Get
            OutlookApp = m_olApp
        End Get
        Set(ByVal pOutlookApp As Microsoft.Office.Interop.Outlook.Application)
            m_olApp = pOutlookApp
        End Set
    End Property

    Public Property Categories() As String
        Get
            Categories = m_categories
        End Get
        Set(ByVal strCategories As String)
            m_categories = strCategories
        End Set
    End Property

    ''' <summary>
    ''' Errors are shown in a message box and not raised, so FillGrid goes on adding rows even if
    ''' column setup fails partway.
    ''' </summary>
    Private Sub InitializeGrid(ByRef rowCount As Integer)
        On Error GoTo ErrHandler

        grdAddContacts.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        ' Leaves only the header row, so added items start at row 1.
        grdAddContacts.Rows = 1

        ' set the datatype for column 1 to be Boolean
        grdAddContacts.ColumnCollection(0).DataType = GetType(Boolean)
        grdAddContacts.ColumnCollection(0).Width = 50
        grdAddContacts.ColumnCollection(0).Caption = "Add Contact"

        ' set the combo box values for the category column
        Dim strColumnList As String = ""
        Dim olNs As Microsoft.Office.Interop.Outlook.NameSpace = Me.m_olApp.GetNamespace("MAPI")
        Dim olCategories As Microsoft.Office.Interop.Outlook.Categories = olNs.Categories
        Dim lCatCount As Integer = olCategories.Count
        Dim i As Integer

        ' Outlook collections are 1-based. Each name is put in front of the list, so the drop-down
        ' is in reverse order: categories A then B give "|B|A".
        For i = 1 To lCatCount
            strColumnList = "|" & olCategories(i).Name & strColumnList
        Next i

        grdAddContacts.ColumnCollection(1).Width = 100
        grdAddContacts.ColumnCollection(1).Caption = "Category"
        grdAddContacts.ColumnCollection(1).ComboList = strColumnList

        olCategories = Nothing
        olNs = Nothing

        ' set the column width for the fullname
        grdAddContacts.ColumnCollection(2).Width = 125
        grdAddContacts.ColumnCollection(2).DataType = GetType(String)
        grdAddContacts.ColumnCollection(2).Caption = "File As"

        ' set the column width for the email address
        grdAddContacts.ColumnCollection(3).DataType = GetType(String)
        grdAddContacts.ColumnCollection(3).Caption = "Email Address"

        Exit Sub

ErrHandler:
        Dim strMsg As String = "Error occurred.  Reason: " & Err.Description
        ElnetoShared.CYSUtil.YSUtil_MsgBox(strMsg, vbOKOnly, "AddEmailAddress.InitializeGrid")
    End Sub

    ''' <summary>
    ''' Does nothing to the grid contents when no contact folder is set, though it still resizes and
    ''' refreshes the grid.
    ''' </summary>
    Private Sub FillGrid()
        On Error GoTo ErrHandler

        Dim rowCounter As Integer

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If m_contactFolder IsNot Nothing Then
            grdAddContacts.Clear()

            Dim rowCount As Integer = m_recipientNames.Count

            InitializeGrid(rowCount)

            ' Names and addresses are paired by index, so RecipientAddresses needs at least as
            ' many items as RecipientNames.
            For rowCounter = 0 To m_recipientNames.Count - 1
                ' Builds one tab-separated row in column order: checkbox "True" (checked by
                ' default), default categories, name as File As, then email address.
                grdAddContacts.AddItem("True" & vbTab & m_categories & vbTab & m_recipientNames(rowCounter) & vbTab & m_recipientAddresses(rowCounter))
            Next

        End If

        grdAddContacts.AutoSizeRows()

        grdAddContacts.Refresh()

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub

ErrHandler:
        Dim strMsg As String = "Error Occurred.  Reason: " & Err.Description
        ElnetoShared.CYSUtil.YSUtil_MsgBox(strMsg, vbOKOnly, "AddEmailAddress.FillGrid")
        ' Restores the cursor here too, since the error jump skips the reset above.
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closes without adding anything; only the log records the cancel.
        AddEmailAddressShared.AddEmailAddressRoutines.WriteToLog("AddIndividualContacts", "User cancelled...not saving contacts")
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        On Error GoTo ErrHandler

        Dim rowCount As Integer
        Dim checked As String
        Dim rowCategories As String
        Dim fileAs As String
        Dim emailAddress As String
        ' Progress marker that the error message reports, e.g. a failure inside AddContact shows
        ' 12.
        Dim currentLineNumber As Integer = 2

        currentLineNumber = 4

        ' Starts at 1 to skip the header row.
        For rowCount = 1 To grdAddContacts.Rows - 1
            currentLineNumber = 6
            checked = grdAddContacts.get_TextMatrix(rowCount, 0)
            currentLineNumber = 7
            rowCategories = grdAddContacts.get_TextMatrix(rowCount, 1)
            currentLineNumber = 8
            fileAs = grdAddContacts.get_TextMatrix(rowCount, 2)
            currentLineNumber = 10
            emailAddress = grdAddContacts.get_TextMatrix(rowCount, 3)
            currentLineNumber = 12
            ' Compares against the exact text "True" that FillGrid writes and the checkbox column
            ' yields when checked.
            If checked = "True" Then
                ' A cleared category cell falls back to the form-wide default categories.
                If rowCategories = "" Then
                    rowCategories = m_categories
                End If
                AddEmailAddressShared.AddEmailAddressRoutines.AddContact(m_contactFolder, fileAs, emailAddress, rowCategories)
            Else
                AddEmailAddressShared.AddEmailAddressRoutines.WriteToLog("AddIndividualContacts", "User declined to save contact " & emailAddress & " as " & fileAs)
            End If
            currentLineNumber = 14
        Next

        Me.Close()

        Exit Sub

' The form stays open after an error, and contacts already added for earlier rows are kept.
ErrHandler:
        Dim strMsg As String = "Error occurred.  LastLineNumber: " & currentLineNumber & "; Reason: " & Err.Description
        ElnetoShared.CYSUtil.YSUtil_MsgBox(strMsg, vbOKOnly, "AddEmailAddress.frmAddContacts.OK")
    End Sub

    Private Sub frmAddContacts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim copyCat As Integer

        ElnetoShared.CYSUtil.YSUtil_SetTheme(Me)

        ' Must run before SetControlsWithLocalStrings and the caption lookup below, which read
        ' this dictionary.
        ElnetoShared.CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "AddEmailAddress")

        SetControlsWithLocalStrings()

        FillGrid()

        ' Registry setting defaults to "1", so the categories label is shown unless the setting is
        ' stored as 0.
        copyCat = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle, "AddEmailAddress", "CopyCategories", "1"))

        If copyCat <> 0 Then
            If m_categories <> "" Then
                ' Caption key "72" is followed by the default categories when there are any.
                lblCategories.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(72)) & m_categories
            Else
                lblCategories.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(72))
            End If
        End If

        ' center the form to make it look pretty
        ElnetoShared.CYSUtil.YSUtil_CenterForm(Me)

        ' GrowOnly with AutoSize lets the form enlarge to fit its contents but never shrink below
        ' its designed size.
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        Me.AutoSize = True

    End Sub

    ''' <summary>
    ''' Clears the Outlook application, folder and recipient references so the form keeps nothing
    ''' alive after closing.
    ''' </summary>
    Private Sub frmAddContacts_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        m_olApp = Nothing
        m_contactFolder = Nothing
        m_recipientNames = Nothing
        m_recipientAddresses = Nothing
        m_langStrings = Nothing
    End Sub

    Private Sub SetControlsWithLocalStrings()
        ' Keys "50" to "53" supply the title, the label, the OK caption and the Cancel caption.
        Me.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(50))

        Label1.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(51))
        cmdOk.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(52))
        cmdCancel.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(53))

    End Sub

End Class

Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1FlexGrid.Classic (C1FlexGridClassic, EditableSettings and
' the Clear enums): the VSFlexGrid-style grid, built on a WinForms DataGridView.
'
' Rows and cells are numbered as in C1: row 0 is the header row (the column captions, shown as the
' DataGridView's column headers) and rows 1 .. Rows - 1 hold the data; Rows and Cols are counts
' that can be set (Rows = 1 keeps only the header row). Columns are numbered 0 .. Cols - 1 with no
' fixed column: FixedCols > 0 only shows the row-header strip. get_TextMatrix / set_TextMatrix read
' and write a cell as text ("True"/"False" in a Boolean column), as C1's own get_/set_ methods do
' (VB cannot call get_X of a property that it declares itself, so these are methods).
' ColumnCollection(i).DataType = GetType(Boolean) makes a column of check boxes and a ComboList
' ("|"-separated) a drop-down column; other cells are typed into. Editable = flexEDNone makes the
' grid read-only, flexEDKbd edits on a key press or F2 and flexEDKbdMouse also on a click. Purely
' visual settings (StyleInfo, ColumnInfo, VisualStyle, tree and picker settings, ...) are kept but
' change nothing on screen.

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Namespace C1.Win.C1FlexGrid.Classic

    ''' <summary>Whether and how cells can be edited.</summary>
    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbd = 1
        flexEDKbdMouse = 2
    End Enum

    ''' <summary>Which cells Clear empties.</summary>
    Public Enum ClearWhereSettings
        flexClearEverywhere = 0
        flexClearScrollable = 1
        flexClearSelection = 2
    End Enum

    ''' <summary>What Clear empties; formatting is not kept by the stand-in, so flexClearFormatting
    ''' does nothing.</summary>
    Public Enum ClearWhatSettings
        flexClearEverything = 0
        flexClearText = 1
        flexClearFormatting = 2
        flexClearData = 3
    End Enum

    ''' <summary>VSFlexGrid-style grid on a DataGridView.</summary>
    Public Class C1FlexGridClassic
        Inherits DataGridView

        ''' <summary>Width of a new column, in pixels.</summary>
        Public Const DefaultColumnWidth As Integer = 85

        Private ReadOnly m_columns As New List(Of Column)()
        Private ReadOnly m_columnCollection As ColumnCollection
        Private ReadOnly m_columnPickerInfo As New ColumnPickerInfo()
        Private m_editable As EditableSettings = EditableSettings.flexEDNone
        Private m_extendLastCol As Boolean
        Private m_fixedCols As Integer = 1
        Private m_fixedRows As Integer = 1
        Private m_allowBigSelection As Boolean = True
        Private m_rebuilding As Boolean

        Public Sub New()
            MyBase.New()
            m_columnCollection = New ColumnCollection(m_columns)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToOrderColumns = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            RowHeadersVisible = True
            Me.ReadOnly = True
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        End Sub

#Region "Rows, columns and cells"

        ''' <summary>Number of rows, counting the header row: Rows - 1 data rows. Setting it adds
        ''' empty rows or drops rows from the bottom; Rows = 1 (or less) keeps only the header row.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Shadows Property Rows As Integer
            Get
                Return MyBase.Rows.Count + 1
            End Get
            Set(value As Integer)
                Dim wanted As Integer = Math.Max(0, value - 1)
                EndEditIfAny()
                While MyBase.Rows.Count > wanted
                    MyBase.Rows.RemoveAt(MyBase.Rows.Count - 1)
                End While
                If MyBase.Rows.Count < wanted Then
                    If Columns.Count = 0 Then Cols = 1
                    MyBase.Rows.Add(wanted - MyBase.Rows.Count)
                End If
            End Set
        End Property

        ''' <summary>Number of columns. Setting it adds text columns or drops columns from the right.</summary>
        Public Property Cols As Integer
            Get
                Return m_columns.Count
            End Get
            Set(value As Integer)
                Dim wanted As Integer = Math.Max(0, value)
                EndEditIfAny()
                While m_columns.Count > wanted
                    Dim last As Column = m_columns(m_columns.Count - 1)
                    m_columns.RemoveAt(m_columns.Count - 1)
                    Columns.Remove(last.GridColumn)
                End While
                While m_columns.Count < wanted
                    Dim gc As DataGridViewColumn = New DataGridViewTextBoxColumn()
                    gc.Name = "Column" & m_columns.Count
                    gc.HeaderText = ""
                    gc.Width = DefaultColumnWidth
                    gc.SortMode = DataGridViewColumnSortMode.NotSortable
                    gc.ValueType = GetType(String)
                    Columns.Add(gc)
                    m_columns.Add(New Column(Me, gc))
                End While
                ApplyExtendLastCol()
            End Set
        End Property

        ''' <summary>Number of header rows; always 1 here (row 0 is the header row). Setting it is kept only.</summary>
        Public Property FixedRows As Integer
            Get
                Return 1
            End Get
            Set(value As Integer)
                m_fixedRows = value
            End Set
        End Property

        ''' <summary>Number of fixed columns; columns are not fixed here, but a value above 0 shows
        ''' the row-header strip at the left.</summary>
        Public Property FixedCols As Integer
            Get
                Return m_fixedCols
            End Get
            Set(value As Integer)
                m_fixedCols = Math.Max(0, value)
                RowHeadersVisible = m_fixedCols > 0
            End Set
        End Property

        ''' <summary>The columns, by 0-based index: ColumnCollection(i).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property ColumnCollection As Global.C1.Win.C1FlexGrid.ColumnCollection
            Get
                Return m_columnCollection
            End Get
        End Property

        ''' <summary>Text of a cell: row 0 is the header row, rows 1 .. Rows - 1 the data. A Boolean
        ''' cell reads "True" or "False", an empty cell "".</summary>
        Public Function get_TextMatrix(row As Integer, col As Integer) As String
            CommitPendingEdit()
            CheckCell(row, col)
            If row = 0 Then Return m_columns(col).Caption
            Return CellText(MyBase.Rows(row - 1).Cells(m_columns(col).GridColumn.Index).Value)
        End Function

        ''' <summary>Sets a cell from text (or any value): row 0 sets the caption; in a Boolean
        ''' column "True"/"False" (or a number, 0 being False) sets the check box.</summary>
        Public Sub set_TextMatrix(row As Integer, col As Integer, newValue As Object)
            CheckCell(row, col)
            If row = 0 Then
                m_columns(col).Caption = If(newValue Is Nothing, "", Convert.ToString(newValue, CultureInfo.CurrentCulture))
                Return
            End If
            EndEditIfAny()
            SetCell(row - 1, m_columns(col), newValue)
        End Sub

        ''' <summary>Value of a cell as stored (Boolean in a Boolean column, else the text or value
        ''' set); row 0 gives the caption.</summary>
        Public Function GetData(row As Integer, col As Integer) As Object
            CommitPendingEdit()
            CheckCell(row, col)
            If row = 0 Then Return m_columns(col).Caption
            Return MyBase.Rows(row - 1).Cells(m_columns(col).GridColumn.Index).Value
        End Function

        ''' <summary>Sets a cell, as set_TextMatrix does.</summary>
        Public Function SetData(row As Integer, col As Integer, value As Object) As Boolean
            set_TextMatrix(row, col, value)
            Return True
        End Function

        ''' <summary>Adds a row at the bottom whose cells are taken in order from the tab-separated
        ''' text; cells past the last given part stay empty.</summary>
        Public Sub AddItem(item As String)
            AddItem(item, MyBase.Rows.Count + 1)
        End Sub

        ''' <summary>Inserts a row at grid row index (1 .. Rows) filled from the tab-separated text.</summary>
        Public Sub AddItem(item As String, index As Integer)
            If index < 1 OrElse index > MyBase.Rows.Count + 1 Then
                Throw New IndexOutOfRangeException("Row index " & index & " is out of range (Rows = " & Rows & ").")
            End If
            EndEditIfAny()
            If Columns.Count = 0 Then Cols = 1
            Dim dataIndex As Integer = index - 1
            MyBase.Rows.Insert(dataIndex, 1)
            Dim parts As String() = If(item, "").Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, m_columns.Count) - 1
                SetCell(dataIndex, m_columns(i), parts(i))
            Next
        End Sub

        ''' <summary>Removes grid row index (1 .. Rows - 1).</summary>
        Public Sub RemoveItem(index As Integer)
            If index < 1 OrElse index > MyBase.Rows.Count Then
                Throw New IndexOutOfRangeException("Row index " & index & " is out of range (Rows = " & Rows & ").")
            End If
            EndEditIfAny()
            MyBase.Rows.RemoveAt(index - 1)
        End Sub

        ''' <summary>Empties every cell, captions included; rows, columns and column settings stay.</summary>
        Public Sub Clear()
            Clear(ClearWhereSettings.flexClearEverywhere, ClearWhatSettings.flexClearEverything)
        End Sub

        ''' <summary>Empties cells: everywhere (captions too), the data rows only, or the selected
        ''' cells. flexClearFormatting leaves them as they are.</summary>
        Public Sub Clear(where As ClearWhereSettings, Optional what As ClearWhatSettings = ClearWhatSettings.flexClearEverything)
            If what = ClearWhatSettings.flexClearFormatting Then Return
            EndEditIfAny()
            If where = ClearWhereSettings.flexClearSelection Then
                For Each cell As DataGridViewCell In SelectedCells
                    If cell.RowIndex >= 0 Then cell.Value = Nothing
                Next
                Return
            End If
            For Each r As DataGridViewRow In MyBase.Rows
                For Each cell As DataGridViewCell In r.Cells
                    cell.Value = Nothing
                Next
            Next
            If where = ClearWhereSettings.flexClearEverywhere Then
                For Each c As Column In m_columns
                    c.Caption = ""
                Next
            End If
        End Sub

        ''' <summary>Grid row of the current cell (1 .. Rows - 1), or -1 when there is none.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Row As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex + 1
            End Get
            Set(value As Integer)
                Dim c As Integer = Math.Max(0, Col)
                If value >= 1 AndAlso value <= MyBase.Rows.Count AndAlso c < m_columns.Count Then
                    CurrentCell = MyBase.Rows(value - 1).Cells(m_columns(c).GridColumn.Index)
                End If
            End Set
        End Property

        ''' <summary>Column of the current cell (0 .. Cols - 1), or -1 when there is none.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Col As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return m_columns.FindIndex(Function(x) x.GridColumn.Index = CurrentCell.ColumnIndex)
            End Get
            Set(value As Integer)
                Dim r As Integer = Math.Max(1, Row)
                If value >= 0 AndAlso value < m_columns.Count AndAlso r <= MyBase.Rows.Count Then
                    CurrentCell = MyBase.Rows(r - 1).Cells(m_columns(value).GridColumn.Index)
                End If
            End Set
        End Property

        ''' <summary>Fits every row's height to its content.</summary>
        Public Sub AutoSizeRows()
            AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
        End Sub

        ''' <summary>Fits every column's width to its content.</summary>
        Public Sub AutoSizeCols()
            AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            ApplyExtendLastCol()
        End Sub

#End Region

#Region "Settings"

        ''' <summary>Whether cells can be edited, and how editing starts.</summary>
        Public Property Editable As EditableSettings
            Get
                Return m_editable
            End Get
            Set(value As EditableSettings)
                m_editable = value
                Me.ReadOnly = (value = EditableSettings.flexEDNone)
                EditMode = If(value = EditableSettings.flexEDKbdMouse, DataGridViewEditMode.EditOnEnter, DataGridViewEditMode.EditOnKeystrokeOrF2)
            End Set
        End Property

        ''' <summary>When True the last column stretches to the right edge of the grid.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return m_extendLastCol
            End Get
            Set(value As Boolean)
                m_extendLastCol = value
                ApplyExtendLastCol()
            End Set
        End Property

        ''' <summary>Whether several cells can be selected at once.</summary>
        Public Property AllowBigSelection As Boolean
            Get
                Return m_allowBigSelection
            End Get
            Set(value As Boolean)
                m_allowBigSelection = value
                MultiSelect = value
            End Set
        End Property

        ''' <summary>Background of selected cells.</summary>
        Public Property BackColorSel As Color
            Get
                Return DefaultCellStyle.SelectionBackColor
            End Get
            Set(value As Color)
                DefaultCellStyle.SelectionBackColor = value
            End Set
        End Property

        ''' <summary>Text colour of selected cells.</summary>
        Public Property ForeColorSel As Color
            Get
                Return DefaultCellStyle.SelectionForeColor
            End Get
            Set(value As Color)
                DefaultCellStyle.SelectionForeColor = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ColumnPickerInfo As ColumnPickerInfo
            Get
                Return m_columnPickerInfo
            End Get
        End Property

        ' Kept only.
        Public Property ColumnInfo As String = ""
        Public Property StyleInfo As String = ""
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer = -1
        Public Property TreeColor As Color = Color.DarkGray
        Public Property UseCompatibleTextRendering As Boolean
        Public Property VisualStyle As Global.C1.Win.C1FlexGrid.VisualStyle = Global.C1.Win.C1FlexGrid.VisualStyle.Custom

#End Region

#Region "Internals"

        ''' <summary>Text of a stored cell value.</summary>
        Friend Shared Function CellText(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            If TypeOf value Is Boolean Then Return If(CBool(value), "True", "False")
            If TypeOf value Is CheckState Then
                Select Case CType(value, CheckState)
                    Case CheckState.Checked : Return "True"
                    Case CheckState.Unchecked : Return "False"
                    Case Else : Return ""
                End Select
            End If
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>Value to store in a cell of column c for the given text or value.</summary>
        Private Shared Function ToCellValue(c As Column, value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If c.IsBoolean Then
                If TypeOf value Is Boolean Then Return value
                Dim s As String = Convert.ToString(value, CultureInfo.InvariantCulture).Trim()
                If s = "" Then Return Nothing
                Dim b As Boolean
                If Boolean.TryParse(s, b) Then Return b
                Dim d As Double
                If Double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then Return d <> 0
                Return False
            End If
            If c.IsCombo OrElse c.DataType Is Nothing OrElse c.DataType Is GetType(String) Then
                Return If(TypeOf value Is String, value, Convert.ToString(value, CultureInfo.CurrentCulture))
            End If
            Try
                If TypeOf value Is String AndAlso CStr(value) = "" Then Return Nothing
                Return Convert.ChangeType(value, c.DataType, CultureInfo.CurrentCulture)
            Catch ex As Exception
                Return Convert.ToString(value, CultureInfo.CurrentCulture)
            End Try
        End Function

        Private Sub SetCell(dataRow As Integer, c As Column, value As Object)
            MyBase.Rows(dataRow).Cells(c.GridColumn.Index).Value = ToCellValue(c, value)
        End Sub

        Private Sub CheckCell(row As Integer, col As Integer)
            If col < 0 OrElse col >= m_columns.Count Then
                Throw New IndexOutOfRangeException("Column index " & col & " is out of range (Cols = " & m_columns.Count & ").")
            End If
            If row < 0 OrElse row > MyBase.Rows.Count Then
                Throw New IndexOutOfRangeException("Row index " & row & " is out of range (Rows = " & Rows & ").")
            End If
        End Sub

        ''' <summary>Pushes a cell edit in progress into the cell, so that reading sees what was typed
        ''' or picked (Mono does not mark a cell dirty while text is typed, so any edit is pushed).</summary>
        Private Sub CommitPendingEdit()
            If IsCurrentCellInEditMode OrElse IsCurrentCellDirty Then CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub EndEditIfAny()
            If IsCurrentCellInEditMode Then EndEdit()
        End Sub

        ''' <summary>Makes the WinForms column of c the kind its DataType and ComboList call for
        ''' (check box, drop-down or text), keeping caption, width, settings and cell values.</summary>
        Friend Sub RebuildColumn(c As Column)
            If m_rebuilding Then Return
            Dim old As DataGridViewColumn = c.GridColumn
            If c.IsCombo AndAlso TypeOf old Is ComboListColumn Then
                DirectCast(old, ComboListColumn).ComboList = c.ComboList
                Return
            End If
            If c.IsBoolean AndAlso TypeOf old Is DataGridViewCheckBoxColumn Then Return
            If Not c.IsBoolean AndAlso Not c.IsCombo AndAlso TypeOf old Is DataGridViewTextBoxColumn Then
                old.ValueType = If(c.DataType, GetType(String))
                Return
            End If

            m_rebuilding = True
            Try
                EndEditIfAny()
                Dim index As Integer = old.Index
                Dim values As New List(Of Object)()
                For Each r As DataGridViewRow In MyBase.Rows
                    values.Add(r.Cells(index).Value)
                Next

                Dim gc As DataGridViewColumn
                If c.IsBoolean Then
                    Dim cb As New DataGridViewCheckBoxColumn()
                    cb.ThreeState = False
                    cb.ValueType = GetType(Boolean)
                    gc = cb
                ElseIf c.IsCombo Then
                    gc = New ComboListColumn(c.ComboList)
                Else
                    gc = New DataGridViewTextBoxColumn()
                    gc.ValueType = If(c.DataType, GetType(String))
                End If
                gc.Name = old.Name
                gc.HeaderText = old.HeaderText
                gc.Width = old.Width
                gc.ReadOnly = old.ReadOnly
                gc.Visible = old.Visible
                gc.SortMode = DataGridViewColumnSortMode.NotSortable
                gc.DefaultCellStyle.Format = old.DefaultCellStyle.Format

                Columns.RemoveAt(index)
                Columns.Insert(index, gc)
                c.GridColumn = gc
                For i As Integer = 0 To values.Count - 1
                    MyBase.Rows(i).Cells(index).Value = ToCellValue(c, If(values(i) Is Nothing, Nothing, CellText(values(i))))
                Next
                old.Dispose()
            Finally
                m_rebuilding = False
            End Try
            ApplyExtendLastCol()
        End Sub

        ''' <summary>Stretches the last visible column when ExtendLastCol is set.</summary>
        Friend Sub ApplyExtendLastCol()
            Dim lastVisible As DataGridViewColumn = Nothing
            For Each c As Column In m_columns
                If c.GridColumn.Visible Then lastVisible = c.GridColumn
            Next
            For Each c As Column In m_columns
                Dim mode As DataGridViewAutoSizeColumnMode =
                    If(m_extendLastCol AndAlso c.GridColumn Is lastVisible, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.None)
                If c.GridColumn.AutoSizeMode <> mode Then c.GridColumn.AutoSizeMode = mode
            Next
        End Sub

        ''' <summary>A click on a check box changes the cell at once, not when the cell is left.</summary>
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then
                CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        ''' <summary>A value that does not fit its column is refused quietly (no message box).</summary>
        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
            MyBase.OnDataError(False, e)
        End Sub

#End Region

    End Class

    ''' <summary>Column whose cells show text and edit with a drop-down of the ComboList choices.</summary>
    Friend Class ComboListColumn
        Inherits DataGridViewColumn

        Private m_comboList As String = ""

        Public Sub New()
            MyBase.New(New ComboListCell())
            ValueType = GetType(String)
        End Sub

        Public Sub New(comboList As String)
            Me.New()
            Me.ComboList = comboList
        End Sub

        ''' <summary>"|"-separated choices; a leading "|" lets any text be typed.</summary>
        Public Property ComboList As String
            Get
                Return m_comboList
            End Get
            Set(value As String)
                m_comboList = If(value, "")
            End Set
        End Property

        ''' <summary>True when the list starts with "|": the drop-down also takes typed text.</summary>
        Public ReadOnly Property AllowsTyping As Boolean
            Get
                Return m_comboList.StartsWith("|", StringComparison.Ordinal)
            End Get
        End Property

        ''' <summary>The choices, in order.</summary>
        Public ReadOnly Property Choices As String()
            Get
                Dim s As String = If(AllowsTyping, m_comboList.Substring(1), m_comboList)
                If s = "" Then Return New String() {}
                Return s.Split("|"c)
            End Get
        End Property

        Public Overrides Function Clone() As Object
            Dim c As ComboListColumn = DirectCast(MyBase.Clone(), ComboListColumn)
            c.ComboList = m_comboList
            Return c
        End Function
    End Class

    ''' <summary>Text cell that edits with a drop-down (ComboListEditingControl).</summary>
    Friend Class ComboListCell
        Inherits DataGridViewTextBoxCell

        Private Shared ReadOnly s_onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

        Public Overrides ReadOnly Property EditType As Type
            Get
                Return GetType(ComboListEditingControl)
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
            ' .NET's text-box cell sets up the editing panel and leaves a non-TextBox control alone;
            ' Mono's would swap in its own TextBox, while its DataGridView already shows the control
            ' that EditType names, so the base is skipped there.
            If Not s_onMono Then
                MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            End If
            Dim ctl As ComboListEditingControl = TryCast(DataGridView.EditingControl, ComboListEditingControl)
            If ctl Is Nothing Then Return
            Dim col As ComboListColumn = TryCast(DataGridView.Columns(ColumnIndex), ComboListColumn)
            ctl.Setup(If(col Is Nothing, New String() {}, col.Choices), col IsNot Nothing AndAlso col.AllowsTyping,
                      If(initialFormattedValue Is Nothing, "", initialFormattedValue.ToString()))
        End Sub
    End Class

    ''' <summary>The drop-down that edits a ComboListCell.</summary>
    Friend Class ComboListEditingControl
        Inherits ComboBox
        Implements IDataGridViewEditingControl

        Private m_grid As DataGridView
        Private m_rowIndex As Integer
        Private m_valueChanged As Boolean
        Private m_settingUp As Boolean
        Private m_originalValue As String = ""
        Private m_userChanged As Boolean

        Public Sub New()
            MyBase.New()
            TabStop = False
            DropDownStyle = ComboBoxStyle.DropDown
        End Sub

        ''' <summary>Fills the choices and shows value.</summary>
        Friend Sub Setup(choices As String(), allowsTyping As Boolean, value As String)
            m_settingUp = True
            Try
                DropDownStyle = If(allowsTyping, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                Items.Clear()
                For Each s As String In choices
                    Items.Add(s)
                Next
                ShowValue(value)
                m_valueChanged = False
            Finally
                m_settingUp = False
            End Try
        End Sub

        Private Sub ShowValue(value As String)
            m_originalValue = value
            m_userChanged = False
            Dim i As Integer = Items.IndexOf(value)
            If DropDownStyle = ComboBoxStyle.DropDownList Then
                SelectedIndex = i
            Else
                If SelectedIndex <> i Then SelectedIndex = i
                Text = value
            End If
        End Sub

        Private Sub NotifyChange()
            If m_settingUp Then Return
            m_valueChanged = True
            m_userChanged = True
            If m_grid IsNot Nothing Then m_grid.NotifyCurrentCellDirty(True)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            NotifyChange()
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            NotifyChange()
        End Sub

        Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
            ForeColor = dataGridViewCellStyle.ForeColor
            Dim back As Color = dataGridViewCellStyle.BackColor
            If back.A = 255 Then BackColor = back
        End Sub

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return m_grid
            End Get
            Set(value As DataGridView)
                m_grid = value
            End Set
        End Property

        ''' <summary>The text picked or typed; the cell's own value while nothing was changed (so a
        ''' value that is not a choice survives a pick-only drop-down).</summary>
        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return If(m_userChanged, Text, m_originalValue)
            End Get
            Set(value As Object)
                m_settingUp = True
                Try
                    ShowValue(If(value Is Nothing, "", value.ToString()))
                Finally
                    m_settingUp = False
                End Try
            End Set
        End Property

        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return m_rowIndex
            End Get
            Set(value As Integer)
                m_rowIndex = value
            End Set
        End Property

        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return m_valueChanged
            End Get
            Set(value As Boolean)
                m_valueChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    Return DroppedDown
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                    Return DropDownStyle <> ComboBoxStyle.DropDownList
                Case Keys.F4
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll AndAlso DropDownStyle <> ComboBoxStyle.DropDownList Then Me.SelectAll()
        End Sub
    End Class

End Namespace

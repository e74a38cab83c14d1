Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1FlexGrid.Classic (C1FlexGridClassic, EditableSettings): the
' VSFlexGrid-style grid, as a WinForms DataGridView. Row 0 is the header row (the column captions,
' shown as the column headers) and rows 1 .. Rows - 1 hold the data; columns count from 0.
' get_TextMatrix / set_TextMatrix read and write a cell as text ("True"/"False" in a Boolean
' column); ColumnCollection(i) (Column, in C1FlexGrid.vb) makes a column of check boxes or a
' drop-down. Purely visual settings are accepted and ignored.

Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Namespace C1.Win.C1FlexGrid.Classic

    ''' <summary>Whether cells can be edited (by keyboard and mouse).</summary>
    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    ''' <summary>VSFlexGrid-style grid on a DataGridView.</summary>
    Public Class C1FlexGridClassic
        Inherits DataGridView

        Private m_extendLastCol As Boolean

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            RowHeadersVisible = False
            Me.ReadOnly = True
            EditMode = DataGridViewEditMode.EditOnEnter
        End Sub

        ''' <summary>Number of rows, counting the header row; setting it drops or adds data rows at
        ''' the bottom (Rows = 1 keeps only the header row).</summary>
        Public Shadows Property Rows As Integer
            Get
                Return MyBase.Rows.Count + 1
            End Get
            Set(value As Integer)
                EndEdit()
                While MyBase.Rows.Count > Math.Max(value - 1, 0)
                    MyBase.Rows.RemoveAt(MyBase.Rows.Count - 1)
                End While
                If value - 1 > MyBase.Rows.Count Then MyBase.Rows.Add(value - 1 - MyBase.Rows.Count)
            End Set
        End Property

        ''' <summary>Number of columns; setting it drops or adds text columns at the right.</summary>
        Public Property Cols As Integer
            Get
                Return Columns.Count
            End Get
            Set(value As Integer)
                While Columns.Count > value
                    Columns.RemoveAt(Columns.Count - 1)
                End While
                While Columns.Count < value
                    Columns.Add(NewColumn(Nothing, ""))
                End While
                ApplyExtendLastCol()
            End Set
        End Property

        ''' <summary>Column index (0-based).</summary>
        Public ReadOnly Property ColumnCollection(index As Integer) As Column
            Get
                Return New Column(Me, index)
            End Get
        End Property

        ''' <summary>A cell as text; row 0 gives the caption.</summary>
        Public Function get_TextMatrix(row As Integer, col As Integer) As String
            If row = 0 Then Return Columns(col).HeaderText
            If IsCurrentCellDirty Then CommitEdit(DataGridViewDataErrorContexts.Commit)
            Dim value As Object = MyBase.Rows(row - 1).Cells(col).Value
            Return If(value Is Nothing, "", value.ToString())
        End Function

        ''' <summary>Sets a cell from text ("True"/"False" in a Boolean column); row 0 sets the caption.</summary>
        Public Sub set_TextMatrix(row As Integer, col As Integer, value As String)
            If row = 0 Then
                Columns(col).HeaderText = value
                Return
            End If
            EndEdit()
            Dim cell As DataGridViewCell = MyBase.Rows(row - 1).Cells(col)
            cell.Value = CellValue(cell, value)
        End Sub

        ''' <summary>Adds a data row at the bottom, its cells taken in order from the tab-separated text.</summary>
        Public Sub AddItem(item As String)
            ' The row gets its values as it is added: Mono may start editing its first cell at once.
            Dim row As New DataGridViewRow()
            row.CreateCells(Me)
            Dim parts As String() = item.Split(ControlChars.Tab)
            For i As Integer = 0 To Math.Min(parts.Length, Columns.Count) - 1
                row.Cells(i).Value = CellValue(row.Cells(i), parts(i))
            Next
            MyBase.Rows.Add(row)
        End Sub

        ''' <summary>Empties every cell and caption; rows and columns stay.</summary>
        Public Sub Clear()
            EndEdit()
            For Each r As DataGridViewRow In MyBase.Rows
                For Each cell As DataGridViewCell In r.Cells
                    cell.Value = Nothing
                Next
            Next
            For Each c As DataGridViewColumn In Columns
                c.HeaderText = ""
            Next
        End Sub

        ''' <summary>Fits every row's height to its content.</summary>
        Public Sub AutoSizeRows()
            AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
        End Sub

        ''' <summary>flexEDNone: read-only; otherwise a cell edits when clicked or typed into.</summary>
        Public Property Editable As EditableSettings
            Get
                Return If(Me.ReadOnly, EditableSettings.flexEDNone, EditableSettings.flexEDKbdMouse)
            End Get
            Set(value As EditableSettings)
                Me.ReadOnly = (value = EditableSettings.flexEDNone)
            End Set
        End Property

        ''' <summary>When True the last column stretches to the right edge.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return m_extendLastCol
            End Get
            Set(value As Boolean)
                m_extendLastCol = value
                ApplyExtendLastCol()
            End Set
        End Property

        ' Purely visual or unused here: accepted and ignored.
        Public Property AllowBigSelection As Boolean
        Public Property BackColorSel As Color
        Public Property ColumnInfo As String
        Public ReadOnly Property ColumnPickerInfo As New ColumnPickerInfo()
        Public Property FixedCols As Integer
        Public Property ForeColorSel As Color
        Public Property GridColorFixed As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property StyleInfo As String
        Public Property TreeColor As Color
        Public Property UseCompatibleTextRendering As Boolean
        Public Property VisualStyle As VisualStyle

        ''' <summary>Replaces column index by a check-box (Boolean), drop-down (a ComboList) or text
        ''' column, keeping its caption, width and cell texts.</summary>
        Friend Sub SetColumnKind(index As Integer, dataType As Type, comboList As String)
            Dim texts As New List(Of String)
            For r As Integer = 1 To Rows - 1
                texts.Add(get_TextMatrix(r, index))
            Next
            Dim old As DataGridViewColumn = Columns(index)
            Dim gc As DataGridViewColumn = NewColumn(dataType, comboList)
            gc.HeaderText = old.HeaderText
            gc.Width = old.Width
            EndEdit()
            Columns.RemoveAt(index)
            Columns.Insert(index, gc)
            For r As Integer = 1 To texts.Count
                set_TextMatrix(r, index, texts(r - 1))
            Next
            ApplyExtendLastCol()
        End Sub

        Private Shared Function NewColumn(dataType As Type, comboList As String) As DataGridViewColumn
            Dim gc As DataGridViewColumn
            If dataType Is GetType(Boolean) Then
                gc = New DataGridViewCheckBoxColumn()
            ElseIf comboList <> "" Then
                ' "|B|A" gives the entries "", "B" and "A".
                Dim combo As New DataGridViewComboBoxColumn()
                combo.Items.AddRange(comboList.Split("|"c))
                gc = combo
            Else
                gc = New DataGridViewTextBoxColumn()
            End If
            gc.ValueType = If(dataType, GetType(String))
            gc.Tag = comboList
            gc.SortMode = DataGridViewColumnSortMode.NotSortable
            Return gc
        End Function

        ''' <summary>The value to store in cell for text. A drop-down keeps a text that is not one of
        ''' its entries by adding it to that cell's own entries.</summary>
        Private Shared Function CellValue(cell As DataGridViewCell, text As String) As Object
            text = If(text, "")
            If TypeOf cell Is DataGridViewCheckBoxCell Then
                Dim b As Boolean
                Return Boolean.TryParse(text, b) AndAlso b
            End If
            Dim combo As DataGridViewComboBoxCell = TryCast(cell, DataGridViewComboBoxCell)
            If combo IsNot Nothing AndAlso Not combo.Items.Contains(text) Then combo.Items.Add(text)
            Return text
        End Function

        ''' <summary>Mono's drop-down cell reads BindingContext as it starts editing; if that read
        ''' created it, the grid would end the edit and empty the cell, so it is created here.</summary>
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Dim created As BindingContext = BindingContext
        End Sub

        Private Sub ApplyExtendLastCol()
            For Each c As DataGridViewColumn In Columns
                c.AutoSizeMode = If(m_extendLastCol AndAlso c.Index = Columns.Count - 1,
                                    DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.None)
            Next
        End Sub

    End Class

End Namespace

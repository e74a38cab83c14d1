Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1FlexGrid: the parts that C1FlexGridClassic
' (C1FlexGridClassic.vb) and the designer use, i.e. Column, ColumnCollection, ColumnPickerInfo and
' the ColumnPickerSearchMode and VisualStyle enums. A Column is a view of one column of a
' C1FlexGridClassic: Caption, Width and Name are the WinForms column's; DataType and ComboList
' choose how its cells edit (Boolean: check box; a ComboList: drop-down; anything else: text).

Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

Namespace C1.Win.C1FlexGrid

    ''' <summary>How the column picker matches typed text; kept only.</summary>
    Public Enum ColumnPickerSearchMode
        None = 0
        StartsWith
        Contains
    End Enum

    ''' <summary>Colour scheme of the grid; kept only.</summary>
    Public Enum VisualStyle
        Custom = 0
        System
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
        Windows7
    End Enum

    ''' <summary>Settings of the column picker; kept only.</summary>
    Public Class ColumnPickerInfo
        Public Property SearchMode As ColumnPickerSearchMode = ColumnPickerSearchMode.StartsWith
        Public Property ShowColumnMenuItem As Boolean = True
        Public Property ShowToolButton As Boolean = True
    End Class

    ''' <summary>One column of a C1FlexGridClassic (grid.ColumnCollection(i)).</summary>
    Public Class Column
        Private ReadOnly m_grid As C1FlexGridClassic
        Private m_dataType As Type
        Private m_comboList As String = ""
        Private m_format As String = ""

        ''' <summary>The WinForms column that shows this column; replaced when DataType or
        ''' ComboList changes the kind of cell.</summary>
        Friend GridColumn As DataGridViewColumn

        Friend Sub New(grid As C1FlexGridClassic, gridColumn As DataGridViewColumn)
            m_grid = grid
            Me.GridColumn = gridColumn
        End Sub

        ''' <summary>The grid this column belongs to.</summary>
        Public ReadOnly Property Grid As C1FlexGridClassic
            Get
                Return m_grid
            End Get
        End Property

        ''' <summary>0-based position of the column.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return GridColumn.Index
            End Get
        End Property

        ''' <summary>Text of the header row (row 0) in this column.</summary>
        Public Property Caption As String
            Get
                Return GridColumn.HeaderText
            End Get
            Set(value As String)
                GridColumn.HeaderText = If(value, "")
            End Set
        End Property

        ''' <summary>Name of the column.</summary>
        Public Property Name As String
            Get
                Return GridColumn.Name
            End Get
            Set(value As String)
                GridColumn.Name = If(value, "")
            End Set
        End Property

        ''' <summary>Width in pixels; a negative value means the default width.</summary>
        Public Property Width As Integer
            Get
                Return GridColumn.Width
            End Get
            Set(value As Integer)
                If value < 0 Then value = C1FlexGridClassic.DefaultColumnWidth
                GridColumn.Width = Math.Max(value, GridColumn.MinimumWidth)
            End Set
        End Property

        ''' <summary>Whether the column is shown.</summary>
        Public Property Visible As Boolean
            Get
                Return GridColumn.Visible
            End Get
            Set(value As Boolean)
                GridColumn.Visible = value
                m_grid.ApplyExtendLastCol()
            End Set
        End Property

        ''' <summary>Whether the cells of this column can be edited (when the grid is Editable).</summary>
        Public Property AllowEditing As Boolean
            Get
                Return Not GridColumn.ReadOnly
            End Get
            Set(value As Boolean)
                GridColumn.ReadOnly = Not value
            End Set
        End Property

        ''' <summary>Type of the cell values. Boolean makes the column a column of check boxes.</summary>
        Public Property DataType As Type
            Get
                Return m_dataType
            End Get
            Set(value As Type)
                m_dataType = value
                m_grid.RebuildColumn(Me)
            End Set
        End Property

        ''' <summary>"|"-separated choices that make the column a drop-down ("A|B|C": pick one;
        ''' "|A|B|C", with a leading "|": pick one or type any text). Empty: a text column.</summary>
        Public Property ComboList As String
            Get
                Return m_comboList
            End Get
            Set(value As String)
                m_comboList = If(value, "")
                m_grid.RebuildColumn(Me)
            End Set
        End Property

        ''' <summary>Format string for display; passed to the cell style.</summary>
        Public Property Format As String
            Get
                Return m_format
            End Get
            Set(value As String)
                m_format = If(value, "")
                GridColumn.DefaultCellStyle.Format = m_format
            End Set
        End Property

        ''' <summary>True when the column shows check boxes.</summary>
        Friend ReadOnly Property IsBoolean As Boolean
            Get
                Return m_dataType Is GetType(Boolean)
            End Get
        End Property

        ''' <summary>True when the column edits as a drop-down.</summary>
        Friend ReadOnly Property IsCombo As Boolean
            Get
                Return Not IsBoolean AndAlso m_comboList <> ""
            End Get
        End Property
    End Class

    ''' <summary>The columns of a C1FlexGridClassic, by 0-based index or by name.</summary>
    Public Class ColumnCollection
        Implements IEnumerable(Of Column)

        Private ReadOnly m_list As List(Of Column)

        Friend Sub New(list As List(Of Column))
            m_list = list
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                If index < 0 OrElse index >= m_list.Count Then
                    Throw New IndexOutOfRangeException("Column index " & index & " is out of range (Cols = " & m_list.Count & ").")
                End If
                Return m_list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Column
            Get
                For Each c As Column In m_list
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Throw New ArgumentException("No column named '" & name & "'.")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Return m_list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

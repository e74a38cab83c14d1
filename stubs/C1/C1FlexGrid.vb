Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1FlexGrid: the parts that C1FlexGridClassic
' (C1FlexGridClassic.vb) and the designer use: Column, ColumnPickerInfo and the
' ColumnPickerSearchMode and VisualStyle enums.

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

Namespace C1.Win.C1FlexGrid

    ''' <summary>How the column picker matches typed text; ignored.</summary>
    Public Enum ColumnPickerSearchMode
        Contains
    End Enum

    ''' <summary>Colour scheme of the grid; ignored.</summary>
    Public Enum VisualStyle
        Office2007Blue
    End Enum

    ''' <summary>Settings of the column picker; ignored.</summary>
    Public Class ColumnPickerInfo
        Public Property SearchMode As ColumnPickerSearchMode
        Public Property ShowColumnMenuItem As Boolean
        Public Property ShowToolButton As Boolean
    End Class

    ''' <summary>One column of a C1FlexGridClassic (grid.ColumnCollection(i)): a view of its
    ''' DataGridView column.</summary>
    Public Class Column
        Private ReadOnly m_grid As C1FlexGridClassic
        Private ReadOnly m_index As Integer

        Friend Sub New(grid As C1FlexGridClassic, index As Integer)
            m_grid = grid
            m_index = index
        End Sub

        Private ReadOnly Property GridColumn As DataGridViewColumn
            Get
                Return m_grid.Columns(m_index)
            End Get
        End Property

        ''' <summary>Text of the header row (row 0).</summary>
        Public Property Caption As String
            Get
                Return GridColumn.HeaderText
            End Get
            Set(value As String)
                GridColumn.HeaderText = value
            End Set
        End Property

        ''' <summary>Width in pixels.</summary>
        Public Property Width As Integer
            Get
                Return GridColumn.Width
            End Get
            Set(value As Integer)
                GridColumn.Width = value
            End Set
        End Property

        ''' <summary>Type of the values: Boolean makes a column of check boxes.</summary>
        Public Property DataType As Type
            Get
                Return GridColumn.ValueType
            End Get
            Set(value As Type)
                m_grid.SetColumnKind(m_index, value, ComboList)
            End Set
        End Property

        ''' <summary>"|"-separated entries; not empty makes a drop-down column.</summary>
        Public Property ComboList As String
            Get
                Return CStr(GridColumn.Tag)
            End Get
            Set(value As String)
                m_grid.SetColumnKind(m_index, DataType, If(value, ""))
            End Set
        End Property
    End Class

End Namespace

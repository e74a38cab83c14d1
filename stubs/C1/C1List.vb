Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1List (C1List, C1Combo, DataModeEnum, VisualStyle).
' C1List is a WinForms ListBox and C1Combo a WinForms ComboBox (DropDown style: setting Text to an
' entry selects it, any other text is shown as set); both take rows with AddItem and drop them with
' ClearItems. Events are the base control's. Purely visual settings are accepted and ignored.

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1List

    ''' <summary>Where the rows come from; the stand-in always holds AddItem rows itself.</summary>
    Public Enum DataModeEnum
        AddItem
    End Enum

    ''' <summary>Colour scheme; ignored.</summary>
    Public Enum VisualStyle
        Office2007Blue
    End Enum

    ''' <summary>Print-preview settings; ignored.</summary>
    Public Class PrintPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    ''' <summary>List box filled with AddItem.</summary>
    Public Class C1List
        Inherits ListBox
        Implements ISupportInitialize

        Public Sub New()
            IntegralHeight = False ' keeps the designer's height
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Adds a row at the end.</summary>
        Public Sub AddItem(item As String)
            Items.Add(item)
        End Sub

        ''' <summary>Removes every row.</summary>
        Public Sub ClearItems()
            Items.Clear()
        End Sub

        ' Purely visual: accepted and ignored.
        Public Property Caption As String
        Public Property ColumnHeaders As Boolean
        Public Property DataMode As DataModeEnum
        Public Property DeadAreaBackColor As Color
        Public Property ExtendRightColumn As Boolean
        Public ReadOnly Property Images As New List(Of Image)
        Public Property MatchEntryTimeout As Long
        Public ReadOnly Property PreviewInfo As New PrintPreviewInfo()
        Public Property PropBag As String
        Public Property RowSubDividerColor As Color
        Public Property VisualStyle As VisualStyle
    End Class

    ''' <summary>Combo box filled with AddItem.</summary>
    Public Class C1Combo
        Inherits ComboBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Adds a row at the end.</summary>
        Public Sub AddItem(item As String)
            Items.Add(item)
        End Sub

        ''' <summary>Removes every row.</summary>
        Public Sub ClearItems()
            Items.Clear()
        End Sub

        ' Purely visual (or, for LimitToList, not enforced): accepted and ignored.
        Public Property AutoSelect As Boolean
        Public Property Caption As String
        Public Property CharacterCasing As CharacterCasing
        Public Property ColumnHeaders As Boolean
        Public Property DataMode As DataModeEnum
        Public Property DeadAreaBackColor As Color
        Public Property EditorBackColor As Color
        Public Property ExtendRightColumn As Boolean
        Public ReadOnly Property Images As New List(Of Image)
        Public Property LimitToList As Boolean
        Public Property MatchEntryTimeout As Long
        Public Property MouseCursor As Cursor
        Public Property PropBag As String
        Public Property RowSubDividerColor As Color
        Public Property VisualStyle As VisualStyle
    End Class

End Namespace

Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1List (C1List, C1Combo, DataModeEnum, VisualStyle).
' C1List is a WinForms ListBox and C1Combo a WinForms ComboBox (DropDown style, so any text can be
' typed or set); both take rows with AddItem and drop them with ClearItems, as C1's AddItem data
' mode does. An added item is kept whole as one row of one column (C1 would split it into columns
' at AddItemSeparator). MouseMove, TextChanged, SelectedValueChanged, SelectedIndexChanged and the
' other events are the base control's. Purely visual settings (Caption, ColumnHeaders,
' ExtendRightColumn, Images, PropBag, PreviewInfo, VisualStyle, colours, ...) are kept but change
' nothing on screen.

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1List

    ''' <summary>Where the rows come from. Only AddItem changes anything here: the stand-in always
    ''' holds its rows itself.</summary>
    Public Enum DataModeEnum
        Normal = 0
        Unbound = 1
        AddItem = 2
        Storage = 3
    End Enum

    ''' <summary>Colour scheme of the C1List controls; kept only.</summary>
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

    ''' <summary>Images of a list (Images.Add(image)); kept only.</summary>
    Public Class ImageCollection
        Inherits Collection(Of Image)
    End Class

    ''' <summary>Print-preview settings (Location, Size, ZoomFactor); kept only.</summary>
    Public Class PrintPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double = 75.0R
        Public Property Caption As String = ""
    End Class

    ''' <summary>List box filled with AddItem: a WinForms ListBox.</summary>
    Public Class C1List
        Inherits ListBox
        Implements ISupportInitialize

        Private m_initializing As Boolean
        Private ReadOnly m_images As New ImageCollection()
        Private ReadOnly m_previewInfo As New PrintPreviewInfo()

        Public Sub New()
            MyBase.New()
            IntegralHeight = False
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
        End Sub

        ''' <summary>True between BeginInit and EndInit.</summary>
        <Browsable(False)>
        Public ReadOnly Property IsInitializing As Boolean
            Get
                Return m_initializing
            End Get
        End Property

        ''' <summary>Adds a row at the end.</summary>
        Public Sub AddItem(item As String)
            Items.Add(If(item, ""))
        End Sub

        ''' <summary>Inserts a row at index (0-based).</summary>
        Public Sub AddItem(item As String, index As Integer)
            Items.Insert(index, If(item, ""))
        End Sub

        ''' <summary>Removes the row at index (0-based).</summary>
        Public Sub RemoveItem(index As Integer)
            Items.RemoveAt(index)
        End Sub

        ''' <summary>Removes every row.</summary>
        Public Sub ClearItems()
            Items.Clear()
        End Sub

        ''' <summary>Number of rows.</summary>
        <Browsable(False)>
        Public ReadOnly Property ListCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>Text of row (0-based); each row has the one column 0.</summary>
        Public Overloads Function GetItemText(row As Integer, col As Integer) As String
            Return MyBase.GetItemText(Items(row))
        End Function

        ''' <summary>Separator of columns in AddItem text; kept only (items are not split).</summary>
        Public Property AddItemSeparator As Char = ";"c
        Public Property Caption As String = ""
        Public Property ColumnHeaders As Boolean = True
        Public Property DataMode As DataModeEnum = DataModeEnum.Normal
        Public Property DeadAreaBackColor As Color = SystemColors.ControlDark
        Public Property ExtendRightColumn As Boolean
        Public Property MatchEntryTimeout As Long = 2000
        Public Property PropBag As String = ""
        Public Property RowSubDividerColor As Color = Color.DarkGray
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Images As ImageCollection
            Get
                Return m_images
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property PreviewInfo As PrintPreviewInfo
            Get
                Return m_previewInfo
            End Get
        End Property
    End Class

    ''' <summary>Combo box filled with AddItem: a WinForms ComboBox in DropDown style, so Text can
    ''' be set to a value that is in the list (which selects that row) or not (which leaves no row
    ''' selected), and reads back what was set.</summary>
    Public Class C1Combo
        Inherits ComboBox
        Implements ISupportInitialize

        Private m_initializing As Boolean
        Private ReadOnly m_images As New ImageCollection()
        Private m_mouseCursor As Cursor = Cursors.Default

        Private m_settingText As Boolean

        Public Sub New()
            MyBase.New()
            DropDownStyle = ComboBoxStyle.DropDown
        End Sub

        ''' <summary>The text shown. Setting a value that is a row (compared exactly) selects that
        ''' row; any other value is shown as it is with no row selected (SelectedIndex -1).</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                If m_settingText Then
                    MyBase.Text = value
                    Return
                End If
                m_settingText = True
                Try
                    Dim index As Integer = -1
                    If value IsNot Nothing Then
                        For i As Integer = 0 To Items.Count - 1
                            If String.Equals(MyBase.GetItemText(Items(i)), value, StringComparison.Ordinal) Then
                                index = i
                                Exit For
                            End If
                        Next
                    End If
                    If index >= 0 Then
                        If SelectedIndex <> index Then SelectedIndex = index
                        If MyBase.Text <> value Then MyBase.Text = value
                    Else
                        If SelectedIndex <> -1 Then SelectedIndex = -1
                        MyBase.Text = value
                    End If
                Finally
                    m_settingText = False
                End Try
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_initializing = False
        End Sub

        ''' <summary>True between BeginInit and EndInit.</summary>
        <Browsable(False)>
        Public ReadOnly Property IsInitializing As Boolean
            Get
                Return m_initializing
            End Get
        End Property

        ''' <summary>Adds a row at the end.</summary>
        Public Sub AddItem(item As String)
            Items.Add(If(item, ""))
        End Sub

        ''' <summary>Inserts a row at index (0-based).</summary>
        Public Sub AddItem(item As String, index As Integer)
            Items.Insert(index, If(item, ""))
        End Sub

        ''' <summary>Removes the row at index (0-based).</summary>
        Public Sub RemoveItem(index As Integer)
            Items.RemoveAt(index)
        End Sub

        ''' <summary>Removes every row; Text is left as it is.</summary>
        Public Sub ClearItems()
            Items.Clear()
        End Sub

        ''' <summary>Number of rows.</summary>
        <Browsable(False)>
        Public ReadOnly Property ListCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>Text of row (0-based); each row has the one column 0.</summary>
        Public Overloads Function GetItemText(row As Integer, col As Integer) As String
            Return MyBase.GetItemText(Items(row))
        End Function

        ''' <summary>Separator of columns in AddItem text; kept only (items are not split).</summary>
        Public Property AddItemSeparator As Char = ";"c
        Public Property AutoSelect As Boolean
        Public Property Caption As String = ""
        ''' <summary>Kept only: typed text is not recased.</summary>
        Public Property CharacterCasing As CharacterCasing = CharacterCasing.Normal
        Public Property ColumnHeaders As Boolean = True
        Public Property DataMode As DataModeEnum = DataModeEnum.Normal
        Public Property DeadAreaBackColor As Color = Color.Empty
        Public Property ExtendRightColumn As Boolean
        ''' <summary>Kept only: Text may still be set to, or typed as, a value not in the list.</summary>
        Public Property LimitToList As Boolean
        Public Property MatchEntryTimeout As Long = 2000
        Public Property PropBag As String = ""
        Public Property RowSubDividerColor As Color = Color.DarkGray
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom

        ''' <summary>Background of the text part: the control's BackColor.</summary>
        Public Property EditorBackColor As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        ''' <summary>Mouse pointer over the control: the control's Cursor.</summary>
        Public Property MouseCursor As Cursor
            Get
                Return m_mouseCursor
            End Get
            Set(value As Cursor)
                m_mouseCursor = value
                If value IsNot Nothing Then Cursor = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Images As ImageCollection
            Get
                Return m_images
            End Get
        End Property
    End Class

End Namespace

Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1Input (C1Button, C1TextBox and the VisualStyle enum).
' C1Button is a plain WinForms Button and C1TextBox a plain TextBox; Click, MouseMove, TextChanged
' and the rest come from those. The visual settings (VisualStyle, VisualStyleBaseStyle,
' BorderColor) are kept but change nothing on screen.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Input

    ''' <summary>Colour scheme of the C1Input controls; kept only.</summary>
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

    ''' <summary>Push button: a WinForms Button.</summary>
    Public Class C1Button
        Inherits Button
        Implements ISupportInitialize

        Private m_initializing As Boolean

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

        ''' <summary>Colour scheme; kept only.</summary>
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom

        ''' <summary>Base colour scheme; kept only.</summary>
        Public Property VisualStyleBaseStyle As VisualStyle = VisualStyle.Custom
    End Class

    ''' <summary>Text box: a WinForms TextBox.</summary>
    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize

        Private m_initializing As Boolean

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

        ''' <summary>Colour of the border; kept only.</summary>
        Public Property BorderColor As Color = SystemColors.WindowFrame

        ''' <summary>The text, as C1TextBox calls its value.</summary>
        <Browsable(False)>
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property

        ''' <summary>Colour scheme; kept only.</summary>
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom

        ''' <summary>Base colour scheme; kept only.</summary>
        Public Property VisualStyleBaseStyle As VisualStyle = VisualStyle.Custom
    End Class

End Namespace

Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1Command (C1DockingTab, C1DockingTabPage and their enums).
' C1DockingTab is a plain WinForms TabControl and C1DockingTabPage a plain TabPage; the visual
' settings (TabStyle, TabsSpacing, TabTextAlignment, VisualStyle, VisualStyleBase) are kept but
' change nothing on screen.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    ''' <summary>Look of the tabs; kept only.</summary>
    Public Enum TabStyleEnum
        [Default] = 0
        Classic
        Rounded
        RoundedAtTop
        Sloping
        Office2003
        Office2007
        Office2010
        WindowsXP
    End Enum

    ''' <summary>Colour scheme of the C1Command controls; kept only.</summary>
    Public Enum VisualStyle
        Custom = 0
        System
        Classic
        OfficeXP
        Office2003
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
        Windows7
    End Enum

    ''' <summary>Tabbed container: a TabControl whose pages are C1DockingTabPage.</summary>
    Public Class C1DockingTab
        Inherits TabControl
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

        ''' <summary>Space between tabs; kept only.</summary>
        Public Property TabsSpacing As Integer

        ''' <summary>Look of the tabs; kept only.</summary>
        Public Property TabStyle As TabStyleEnum = TabStyleEnum.Default

        ''' <summary>Alignment of the tab captions; kept only.</summary>
        Public Property TabTextAlignment As StringAlignment = StringAlignment.Center

        ''' <summary>Colour scheme; kept only.</summary>
        Public Property VisualStyle As VisualStyle = VisualStyle.Custom

        ''' <summary>Base colour scheme; kept only.</summary>
        Public Property VisualStyleBase As VisualStyle = VisualStyle.Custom
    End Class

    ''' <summary>One page of a C1DockingTab: a TabPage.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage

        ''' <summary>Caption shown on the tab; the same as Text.</summary>
        Public Property TabText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

End Namespace

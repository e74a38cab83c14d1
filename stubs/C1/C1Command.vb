Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1Command (C1DockingTab, C1DockingTabPage and their enums).
' C1DockingTab is a plain WinForms TabControl and C1DockingTabPage a plain TabPage; the visual
' settings (TabStyle, TabsSpacing, TabTextAlignment, VisualStyle, VisualStyleBase) are accepted and
' ignored.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    ''' <summary>Look of the tabs; ignored.</summary>
    Public Enum TabStyleEnum
        Office2007
    End Enum

    ''' <summary>Colour scheme; ignored.</summary>
    Public Enum VisualStyle
        Office2010Blue
    End Enum

    ''' <summary>Tabbed container: a TabControl whose pages are C1DockingTabPage.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property TabTextAlignment As StringAlignment
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle
    End Class

    ''' <summary>One page of a C1DockingTab: a TabPage.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage
    End Class

End Namespace

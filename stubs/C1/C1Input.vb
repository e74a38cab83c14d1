Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1Input (C1Button, C1TextBox and the VisualStyle enum).
' C1Button is a plain WinForms Button and C1TextBox a plain TextBox; Click, MouseMove, TextChanged
' and the rest come from those. The visual settings (VisualStyle, VisualStyleBaseStyle,
' BorderColor) are accepted and ignored.

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Input

    ''' <summary>Colour scheme; ignored.</summary>
    Public Enum VisualStyle
        Office2007Blue
    End Enum

    ''' <summary>Push button: a WinForms Button.</summary>
    Public Class C1Button
        Inherits Button
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle

        ''' <summary>
        ''' The Click handlers run before the form takes the button's DialogResult, as on .NET:
        ''' Mono closes a modal form the moment its DialogResult is set.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            Dim result As Windows.Forms.DialogResult = DialogResult
            DialogResult = Windows.Forms.DialogResult.None
            MyBase.OnClick(e)
            DialogResult = result
            Dim form As Form = FindForm()
            If result <> Windows.Forms.DialogResult.None AndAlso form IsNot Nothing AndAlso form.Visible Then form.DialogResult = result
        End Sub
    End Class

    ''' <summary>Text box: a WinForms TextBox.</summary>
    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property BorderColor As Color
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle
    End Class

End Namespace

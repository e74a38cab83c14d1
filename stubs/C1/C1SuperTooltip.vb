Option Strict On
Option Explicit On

' Stand-in for ComponentOne's C1.Win.C1SuperTooltip (C1SuperLabel). The real label renders
' HTML; this one is a plain WinForms Label that shows its Text as it is and reads it back
' unchanged.

Imports System.Windows.Forms

Namespace C1.Win.C1SuperTooltip

    ''' <summary>Label: a WinForms Label showing its Text as plain text.</summary>
    Public Class C1SuperLabel
        Inherits Label
    End Class

End Namespace

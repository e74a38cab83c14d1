Option Strict Off
Option Explicit On

''' <summary>
''' Summary shown after the explorer or inspector button: how many new contacts were added and how
''' many addresses already stood as contacts. LangStrings, TotalAdded and TotalExists must be set
''' before the form is shown, because Load reads them.
''' </summary>
Friend Class frmResults
    Inherits System.Windows.Forms.Form

    Public Property LangStrings As Generic.Dictionary(Of String, String)
    Public Property TotalAdded As Integer
    Public Property TotalExists As Integer

    Private Sub frmResults_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ElnetoShared.CYSUtil.YSUtil_SetTheme(Me)

        Me.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(LangStrings, CStr(58))
        lblAdded.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(LangStrings, CStr(59))
        lblExists.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(LangStrings, CStr(62))
        cmdOk.Text = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(LangStrings, CStr(63))

        lblAddedCount.Text = CStr(TotalAdded)
        lblExistsCount.Text = CStr(TotalExists)

        ElnetoShared.CYSUtil.YSUtil_CenterForm(Me)
    End Sub

End Class

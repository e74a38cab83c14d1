Imports System.IO

Namespace ElnetoShared

    ''' <summary>
    ''' One log file per section: LocalApplicationData\&lt;app title&gt;\&lt;section&gt;.log
    ''' (under Mono $HOME/.local/share/Elneto/&lt;section&gt;.log).
    ''' </summary>
    Public Class CLog
        ''' <summary>Appends "yyyy-MM-dd HH:mm:ss&lt;TAB&gt;functionName&lt;TAB&gt;message". flag changes nothing (every caller passes False).</summary>
        Public Sub SaveMessage(ByVal section As String, ByVal functionName As String, ByVal message As String, ByVal flag As Boolean)
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), CYSUtil.YSUtil_GetAppTitle())
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, section & ".log"),
                               DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & functionName & vbTab & message & Environment.NewLine)
        End Sub
    End Class

End Namespace

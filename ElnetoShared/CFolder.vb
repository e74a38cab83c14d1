Namespace ElnetoShared

    ''' <summary>An Outlook folder as the folder picker returns it.</summary>
    Public Class CFolder
        Public Property Name As String
        Public Property EntryId As String
        Public Property StoreId As String
    End Class

End Namespace

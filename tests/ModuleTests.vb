' The module's jobs, driven through the example host as a user would drive them.

Public Class ModuleTests
    Inherits HostTest

    <Fact>
    Public Sub ExplorerButtonAddsSendersAndRecipientsOfTheSelectedMails()
        Run({"category Clients",
             "contact Contacts | name: Bob Known | email: bob@known.org",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Bob Known <bob@known.org>; Carol Jones <carol@y.org> | subject: one | categories: Clients",
             "mail Inbox | from: Ann Smith <ann@x.org> | to: Carol Jones <carol@y.org> | subject: two",
             "select 1, 2"})
        Dim summary As String = ""
        Run("button", Sub(form)
                          summary = FieldText(form, "lblAddedCount") & " added, " & FieldText(form, "lblExistsCount") & " existed"
                          Press("OK")(form)
                      End Sub)
        Assert.Equal({"Bob Known <bob@known.org>", "Ann Smith <ann@x.org> [Clients]", "Carol Jones <carol@y.org> [Clients]"}, Contacts())
        Assert.Equal("2 added, 3 existed", summary)
    End Sub
End Class

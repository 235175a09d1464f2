''' <summary>
''' Checks that the mail-enabling methods of CreateMailbox run one Exchange cmdlet per account, each
''' recorded as a tab-separated line in the journal that JournalLines reads. Journaled captures only
''' the lines appended while one call runs, and Line builds the expected entries in the same form.
''' The failure test closes the program's message boxes from another thread through Ui, then checks
''' the reported text and the error log under Here.
''' </summary>
Public Class MailboxTests
    ''' <summary>
    ''' Passed as the database argument and expected back verbatim after Database=; VB strings have
    ''' no escapes, so the backslash is part of the name.
    ''' </summary>
    Private Const Database As String = "First Storage Group\Mailbox Database"

    ''' <summary>The lines that the Exchange stand-in journals while the action runs.</summary>
    Private Shared Function Journaled(ByVal action As Action) As String()
        ' Counting first keeps earlier entries in the shared journal out of the result: with 5
        ' lines before and 7 after, only the last 2 are returned.
        Dim before As Integer = JournalLines().Length
        action()
        Return JournalLines().Skip(before).ToArray()
    End Function

    Private Shared Function Line(ParamArray parts As String()) As String
        ' Joining with tabs makes each expected entry one string, e.g. Line("Enable-Mailbox",
        ' "Alias=x") gives the cmdlet name, a tab, then Alias=x.
        Return String.Join(vbTab, parts)
    End Function

    <Fact>
    Public Sub EnableMailboxRunsOncePerAccountQuotingApostrophesAndNamesTheDatabaseOnlyWhenGiven()
        ' The apostrophe in O'Brien must reach the journal unchanged in both Identity and Alias,
        ' with no doubled or dropped quote.
        Dim accounts As New List(Of NewMailAccount) From {New NewMailAccount("Dan O'Brien", "Dan O'Brien"), New NewMailAccount("Bob Brown", "Bob Brown")}
        Assert.Equal({Line("Enable-Mailbox", "Identity=Dan O'Brien", "Alias=Dan O'Brien", "Database=" & Database),
                      Line("Enable-Mailbox", "Identity=Bob Brown", "Alias=Bob Brown", "Database=" & Database)},
                     Journaled(Sub() CreateMailbox.EnableMultipleExchangeAccounts(accounts, Database)))
        ' Without a database argument no Database field is expected at all, not an empty one.
        Assert.Equal({Line("Enable-Mailbox", "Identity=Dan O'Brien", "Alias=Dan O'Brien"), Line("Enable-Mailbox", "Identity=Bob Brown", "Alias=Bob Brown")},
                     Journaled(Sub() CreateMailbox.EnableMultipleExchangeAccounts(accounts)))
    End Sub

    <Fact>
    Public Sub DistributionGroupsAndASingleAccountAreMailEnabled()
        Dim groups As New List(Of NewMailAccount) From {New NewMailAccount("All Staff", "all.staff")}
        Assert.Equal({Line("Enable-DistributionGroup", "Identity=All Staff", "Alias=all.staff")},
                     Journaled(Sub() CreateMailbox.EnableMultipleExchangeDistriGroups(groups)))
        Assert.Equal({Line("Enable-Mailbox", "Identity=Alice Andrews", "Alias=alice", "Database=" & Database)},
                     Journaled(Sub() CreateMailbox.EnableExchangeAccount("Alice Andrews", "alice", Database)))
    End Sub

    <Fact>
    Public Sub ACmdletThatFailsIsLoggedAndReported()
        ' The error box must be answered by the closer thread, and Settle plus Forget drop
        ' leftover boxes so only this test's texts are seen.
        Ui.StartClosingMessageBoxes()
        Ui.Settle()
        Ui.Forget()
        Dim accounts As New List(Of NewMailAccount) From {New NewMailAccount("", "nobody")}
        ' The empty identity makes the cmdlet fail, so nothing may be journaled for it.
        Assert.Empty(Journaled(Sub() CreateMailbox.EnableMultipleExchangeAccounts(accounts)))
        Ui.Expect("One or more errors occured while mail enabling the user(s)")
        ' The failure must also be written to the error log, naming the cmdlet.
        Assert.Contains("Pipeline error : Enable-Mailbox", File.ReadAllText(Path.Combine(Here, "Logfiles", "error_log.txt")))
        ' The single-account call reports its failure too.
        Ui.Forget()
        Assert.Empty(Journaled(Sub() CreateMailbox.EnableExchangeAccount("", "nobody", Database)))
        Ui.Expect("One or more errors occured while mail enabling the user(s)")
    End Sub
End Class

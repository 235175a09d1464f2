''' <summary>
''' Covers the IMPORT GROUPS panel. Each test writes an ADGroupResults file as the Export panel
''' would. Import loads that file through Browse, selects every row, fills both destination OU boxes
''' and clicks import, then waits until the status shows one of the three ending texts. The tests
''' then look at the Exchange journal, the directory and the error logs for existing groups, for
''' members that cannot be found, for a row without grouptype, and for an empty OU box.
''' </summary>
Public Class ImportGroupsTests
    Private Shared ReadOnly Columns As String() = {"samaccountname", "samaccounttype", "grouptype", "instancetype", "mail", "member"}
    ''' <summary>
    ''' Ended(0) is the text for success, Ended(1) for an abort and Ended(2) for errors; the tests
    ''' compare against them by index.
    ''' </summary>
    Private Shared ReadOnly Ended As String() = {"COMPLETED: Group import complete", "Group import aborted", "Group import errors encountered"}

    ''' <summary>Loads the file with Browse, selects every row and runs IMPORT GROUPS.</summary>
    Private Shared Function Import(ByVal main As MyAdPort, ByVal file As String, Optional ByVal securityOu As String = "OU=Security Groups", Optional ByVal distributionOu As String = "OU=Distribution Groups", Optional ByVal members As Boolean = False) As pc_importgroups
        Dim panel As pc_importgroups = OpenPanel(Of pc_importgroups)(main, main.btn_ImportGroups)
        Assert.Equal(Domain, panel.rootPath.Text)
        Browse(panel.OpenFileDialog1, panel.browse_btn, panel.importfile, file)
        Application.DoEvents()
        panel.selectall.PerformClick()
        Application.DoEvents()
        Assert.Equal(panel.importresults.Rows.Count, panel.importresults.SelectedRows.Count)
        panel.importMembers.Checked = members
        panel.secSearchString.Text = securityOu
        panel.nonsecSearchString.Text = distributionOu
        ' The worker changes the status only through the panel's own thread.
        Dim otherThreads As Integer = 0
        AddHandler panel.ToolStripStatusLabel1.TextChanged, Sub() If panel.InvokeRequired Then otherThreads += 1
        panel.btn_import.PerformClick()
        ' A second click while the import runs is ignored.
        panel.btn_import.PerformClick()
        Assert.True(Ui.Pump(Function() Ended.Contains(panel.ToolStripStatusLabel1.Text)))
        Assert.Equal(0, otherThreads)
        ' The success message box is expected only when the status reports full success.
        If panel.ToolStripStatusLabel1.Text = Ended(0) Then Ui.Expect("Groups imported")
        Return panel
    End Function

    <Fact>
    Public Sub ExistingGroupsAreSkippedAndTheUniversalDistributionGroupWithMailIsMailEnabled()
        Dim file As String = WriteTable("ADGroupResults", Columns,
            {"All Staff", "268435457", "8", "4", "all.staff@example.com", ""},
            {"Staff Security", "268435456", "-2147483646", "4", "", ""})
        ' Counts the journal lines first, because the journal beside the assembly keeps the lines
        ' of every earlier test and run.
        Dim journalBefore As Integer = JournalLines().Length
        Using main As New MyAdPort()
            Assert.Equal(Ended(0), Import(main, file).ToolStripStatusLabel1.Text)
        End Using
        Assert.Equal({"Enable-DistributionGroup" & vbTab & "Identity=All Staff" & vbTab & "Alias=all.staff"}, JournalLines().Skip(journalBefore))
        ' Both groups already exist in the directory, so each search still finds exactly one
        ' entry, not a duplicate.
        Assert.Single(Search("(cn=All Staff)"))
        Assert.Single(Search("(cn=Staff Security)"))
    End Sub

    <Fact>
    Public Sub AMemberThatFailsLeavesTheNextGroupsMembersToRun()
        Dim groups As String = WriteTable("ADGroupResults", Columns,
            {"All Staff", "268435457", "8", "4", "", "CN=x" & Run & ";"},
            {"Staff Security", "268435456", "-2147483646", "4", "", "CN=y" & Run & ";"})
        Using main As New MyAdPort()
            Import(main, groups, members:=True)
        End Using
        ' The log may have been moved aside past 10 KB between the two entries.
        Dim log As String = String.Concat(Directory.GetFiles(Path.Combine(Here, "Logfiles"), "*.txt", SearchOption.AllDirectories).Select(AddressOf File.ReadAllText))
        Assert.Contains("Member not found: x" & Run, log)
        Assert.Contains("Member not found: y" & Run, log)
    End Sub

    <Fact>
    Public Sub ARowWithoutAMandatoryValueIsSkippedAFailedGroupIsReportedAndAnEmptyOuBoxAborts()
        Dim name As String = "g" & Run
        ' The first row has an empty grouptype and must be skipped; the second row is complete.
        Dim file As String = WriteTable("ADGroupResults", Columns, {name, "268435456", "", "4", "", ""}, {"h" & Run, "268435456", "-2147483646", "4", "", ""})
        Using main As New MyAdPort()
            Dim status As String = Import(main, file).ToolStripStatusLabel1.Text
            Assert.Contains("Mandatory 'grouptype' value is missing, skipping this group", Ui.Messages())
            Assert.Empty(Search("(cn=" & name & ")"))
            ' The status tells whether the valid group was created (under Mono its commit fails).
            Assert.Equal(If(Search("(cn=h" & Run & ")").Any(), Ended(0), Ended(2)), status)

            ' Imports the same file again with an empty security OU box, which must abort, and
            ' then with an empty distribution OU box, which must abort too.
            Assert.Equal(Ended(1), Import(main, file, securityOu:="").ToolStripStatusLabel1.Text)
            Assert.Contains("No destination OU provided for the security groups. Please check your destination ou for Security Groups", Ui.Messages())
            Assert.Equal(Ended(1), Import(main, file, distributionOu:="").ToolStripStatusLabel1.Text)
            Assert.Contains("No destination OU provided for the distribution groups. Please check your destination ou for Distribution Groups", Ui.Messages())
        End Using
    End Sub
End Class

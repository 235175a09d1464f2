''' <summary>
''' Drives the Export panel. SearchDomain clicks GO on a root path and waits for both the user
''' search and the group search to end and close their connections. Export then clicks the XML
''' export with the save dialog pointed at a fresh file. One test reads the users file and its
''' companion _groups file back as DataTables to check columns, rows and group kinds. The other test
''' checks the messages and the error log for an export before any search and for an unreachable
''' host.
''' </summary>
Public Class ExportTests
    Private Shared Function Names(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of String).ToArray()
    End Function

    ''' <summary>The connections open to the directory stand-in's port, 389 (0185 in /proc/net/tcp).</summary>
    Private Shared Function DirectoryConnections() As Integer
        ' Each line of /proc/net/tcp splits at spaces; the third field is the remote address and
        ' the fourth is the state, where 01 means established. The header line matches neither, so
        ' it is never counted.
        Return File.ReadAllLines("/proc/net/tcp").Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).Count(Function(f) f(2).EndsWith(":0185") AndAlso f(3) = "01")
    End Function

    ''' <summary>Runs GO and waits for both searches to end, and for their connections to close.</summary>
    Private Shared Function SearchDomain(ByVal main As MyAdPort, ByVal root As String) As pc_export
        Dim panel As pc_export = OpenPanel(Of pc_export)(main, main.btn_Export)
        ' Takes the count before the search, so that afterwards no more connections than this may
        ' remain, which shows that each search closed the connections it opened.
        Dim connections As Integer = DirectoryConnections()
        ' The search threads change the column list only through the panel's own thread.
        Dim otherThreads As Integer = 0
        AddHandler panel.cols.SelectedIndexChanged, Sub() If panel.InvokeRequired Then otherThreads += 1
        panel.rootPath.Text = root
        panel.btn_go.PerformClick()
        ' Each search ends with its own message box.
        Assert.True(Ui.Pump(Function() Ui.Messages().Where(Function(m) m.EndsWith("Entries Found")).Count() = 2))
        Ui.Settle()
        Assert.InRange(DirectoryConnections(), 0, connections)
        Assert.Equal(0, otherThreads)
        Return panel
    End Function

    Private Shared Function Export(ByVal panel As pc_export) As String
        ' A new GUID in the name keeps each export from reading back a file that an earlier call
        ' wrote.
        Dim file As String = Path.Combine(Files, "export_" & Guid.NewGuid().ToString("N") & ".xml")
        panel.SaveFileDialog1.InitialDirectory = Files
        panel.SaveFileDialog1.FileName = file
        Ui.Forget()
        panel.ExportXml.PerformClick()
        Ui.Expect("Export completed")
        Return file
    End Function

    <Fact>
    Public Sub SearchListsEnabledUsersAndExportWritesTheChosenColumnsUsersAndGroups()
        Using main As New MyAdPort()
            Dim panel As pc_export = SearchDomain(main, Domain)
            ' The Where keeps only the four seeded names, so entries that other tests added do not
            ' matter; carol is among those four and must be absent.
            Assert.Equal({"alice", "bob", "dobrien"}, Names(panel.results).Where(Function(n) {"alice", "bob", "carol", "dobrien"}.Contains(n)))
            Assert.Equal({"Staff Security"}, Names(panel.grouplist).Where(Function(n) n.StartsWith("Staff")))
            Assert.Equal({"All Staff"}, Names(panel.grouplist_nonsecurity).Where(Function(n) n.StartsWith("All")))
            Assert.Contains("mail", Names(panel.cols))
            Assert.Equal(panel.results.Items.Count & " users added", panel.ToolStripStatusLabel1.Text)
            Assert.Equal(100, panel.ToolStripProgressBar1.Value)

            ' The columns that the search preselects less samaccountname, and only the users
            ' selected in the list.
            panel.rb_exportSelectedUsers.Checked = True
            panel.results.SetSelected(panel.results.Items.IndexOf("bob"), True)
            ' Deselecting samaccountname leaves the three columns that the file must hold below:
            ' cn, givenname and userprincipalname.
            panel.cols.SetSelected(panel.cols.Items.IndexOf("samaccountname"), False)
            panel.cb_export_nonsecgroups.Checked = False
            Dim file As String = Export(panel)
            Dim users As New DataTable()
            users.ReadXml(file)
            Assert.Equal("ADResults", users.TableName)
            Assert.Equal({"cn", "givenname", "userprincipalname"}, users.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).OrderBy(Function(c) c))
            ' Only bob was selected, so the file holds his row alone, with cn Bob Brown.
            Assert.Equal({"Bob Brown"}, users.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("cn"))))

            ' The groups file holds the kinds whose boxes are checked.
            Dim groupKinds = Function(f As String)
                                 Dim groups As New DataTable()
                                 ' The groups file sits beside the users file, under the same name
                                 ' with _groups before .xml.
                                 groups.ReadXml(f.Replace(".xml", "_groups.xml"))
                                 Assert.Equal("ADGroupResults", groups.TableName)
                                 Return groups.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("samaccounttype"))).Distinct().OrderBy(Function(t) t).ToArray()
                             End Function
            ' With only the security box checked, a single kind of group is written.
            Assert.Equal({"268435456"}, groupKinds(file))
            panel.cb_export_secgroups.Checked = False
            panel.cb_export_nonsecgroups.Checked = True
            Assert.Equal({"268435457"}, groupKinds(Export(panel)))
            panel.cb_export_secgroups.Checked = True
            ' With both boxes checked, both kinds are written, sorted as strings.
            Assert.Equal({"268435456", "268435457"}, groupKinds(Export(panel)))
        End Using
    End Sub

    <Fact>
    Public Sub ExportBeforeASearchAndAnUnreachableRootPathEndInTheProgramsMessages()
        Using main As New MyAdPort()
            Dim panel As pc_export = OpenPanel(Of pc_export)(main, main.btn_Export)
            ' Before any search there is nothing to export.
            panel.ExportXml.PerformClick()
            Ui.Expect("Please run a search first")
            ' .invalid is a reserved top-level domain that never resolves, so the connection must
            ' fail.
            panel.rootPath.Text = "LDAP://nohost.invalid/DC=example,DC=com"
            panel.btn_go.PerformClick()
            ' The user search and the group search each report it.
            Assert.True(Ui.Pump(Function() Ui.Messages().Where(Function(m) m.StartsWith("Unable to connect to domaincontroller")).Count() >= 2), String.Join(" | ", Ui.Messages()))
            ' The failure also reaches the error log with the host's path, not only a message box.
            Assert.Contains("Unable to connect to domaincontroller: LDAP://nohost.invalid", File.ReadAllText(Path.Combine(Here, "Logfiles", "error_log.txt")))
        End Using
    End Sub
End Class

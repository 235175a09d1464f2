''' <summary>
''' Covers the IMPORT USERS panel. Import loads an ADResults file through Browse, selects every row,
''' leaves mailbox creation off, sets the destination OU and, if given, typed credentials, then
''' clicks import and waits for one of three ending texts. The tests search the directory for the
''' created users and read the saved password file. They check which account created an entry, and
''' that a row without givenName is skipped and an empty OU box aborts.
''' </summary>
Public Class ImportUsersTests
    Private Shared ReadOnly Columns As String() = {"cn", "samaccountname", "givenname", "userprincipalname", "mail", "useraccountcontrol", "objectclass"}
    Private Shared ReadOnly Ended As String() = {"User import complete", "User import aborted", "User import errors encountered"}

    Private Shared Function UserRow(ByVal name As String, Optional ByVal givenName As String = "Test") As String()
        ' The seven values follow Columns in order. 512 in useraccountcontrol is the plain enabled
        ' account, and an empty givenName makes a row that the import must skip.
        Return {"Test " & name, name, givenName, name & "@example.com", name & "@example.com", "512", "top;user"}
    End Function

    ''' <summary>
    ''' Loads the file with Browse, selects every row and runs IMPORT USERS into the OU, with
    ''' integrated authentication or else with the given user and password.
    ''' </summary>
    Private Shared Function Import(ByVal main As MyAdPort, ByVal file As String, ByVal ou As String, Optional ByVal user As String = Nothing, Optional ByVal password As String = Nothing) As pc_import
        Dim panel As pc_import = OpenPanel(Of pc_import)(main, main.btn_Import)
        Assert.Equal(Domain, panel.rootPath.Text)
        Browse(panel.OpenFileDialog1, panel.browse_btn, panel.importfile, file)
        Application.DoEvents()
        panel.selectall.PerformClick()
        Application.DoEvents()
        Assert.Equal(panel.importresults.Rows.Count, panel.importresults.SelectedRows.Count)
        panel.createMailboxes.Checked = False
        panel.searchString.Text = ou
        If user IsNot Nothing Then
            panel.CB_intauth.Checked = False
            ' Clearing integrated authentication must enable the user and password boxes before
            ' they can be filled in.
            Assert.True(panel.tb_username.Enabled AndAlso panel.tb_password.Enabled)
            panel.tb_username.Text = user
            panel.tb_password.Text = password
        End If
        ' The worker changes the status only through the panel's own thread.
        Dim otherThreads As Integer = 0
        AddHandler panel.ToolStripStatusLabel1.TextChanged, Sub() If panel.InvokeRequired Then otherThreads += 1
        panel.btn_import.PerformClick()
        ' A second click while the import runs is ignored.
        panel.btn_import.PerformClick()
        Assert.True(Ui.Pump(Function() Ended.Contains(panel.ToolStripStatusLabel1.Text)))
        Assert.Equal(0, otherThreads)
        If panel.ToolStripStatusLabel1.Text = Ended(0) Then Ui.Expect("Users imported")
        Return panel
    End Function

    <Fact>
    Public Sub CreatesTheSelectedUsersInTheOuEnabledAndSavesTheirGeneratedPasswords()
        Dim settings As Global.Active_Directory.My.MySettings = Global.Active_Directory.My.MySettings.Default
        Dim passwords As String = Path.Combine(Here, "Pswfiles")
        ' Deletes earlier password files, so the file read below holds only this run's two users.
        If Directory.Exists(passwords) Then Directory.Delete(passwords, True)
        ' Asks for random passwords of 9 to 11 characters, saved to a file. These values are never
        ' saved, so the Reload in Finally drops them again.
        settings.psw_one = False
        settings.psw_savepasswords = True
        settings.psw_minlength = 9
        settings.psw_maxlength = 11
        Dim names As String() = {"a" & Run, "b" & Run}
        Try
            Using main As New MyAdPort()
                Dim panel As pc_import = Import(main, WriteTable("ADResults", Columns, UserRow(names(0)), UserRow(names(1))), "OU=SBSUsers")
                Assert.Equal("User import complete", panel.ToolStripStatusLabel1.Text)
            End Using
        Finally
            settings.Reload()
        End Try
        For Each name As String In names
            Dim user As SearchResult = Assert.Single(Search("(sAMAccountName=" & name & ")"))
            Assert.Contains(",ou=SBSUsers,dc=example,dc=com", user.Path)
            Assert.Equal("Test", user.Properties("givenname")(0))
            Assert.Equal(name & "@example.com", user.Properties("mail")(0))
            ' Bit 2 of useraccountcontrol marks a disabled account, so 0 here means the user was
            ' created enabled.
            Assert.Equal(0, CInt(user.Properties("useraccountcontrol")(0)) And 2)
        Next
        ' Each line reads name,password. The names must match the imported users in any order, and
        ' each password length must lie within the 9 to 11 set above.
        Dim saved = File.ReadAllLines(Path.Combine(passwords, "userpasswords.txt")).Select(Function(l) l.Split(","c))
        Assert.Equal(names.OrderBy(Function(n) n), saved.Select(Function(p) p(0)).OrderBy(Function(n) n))
        Assert.All(saved, Sub(p) Assert.InRange(p(1).Length, 9, 11))
    End Sub

    <Fact>
    Public Sub TypedCredentialsCreateTheUsersAsThatAccount()
        Dim name As String = "d" & Run
        Using main As New MyAdPort()
            ' The last two arguments clear integrated authentication and type in this DN and its
            ' password.
            Import(main, WriteTable("ADResults", Columns, UserRow(name)), "OU=SBSUsers", "cn=admin,dc=example,dc=com", "secret")
        End Using
        Using searcher As New DirectorySearcher(New DirectoryEntry(Domain), "(sAMAccountName=" & name & ")", {"creatorsName"})
            ' creatorsName records the account that added the entry, which must be the typed one.
            Assert.Equal("cn=admin,dc=example,dc=com", searcher.FindOne().Properties("creatorsname")(0))
        End Using
    End Sub

    <Fact>
    Public Sub ARowWithoutAMandatoryValueIsSkippedAndAnEmptyOuBoxAborts()
        Dim name As String = "c" & Run
        ' givenName is mandatory and empty here, so the row must be skipped with a message and no
        ' user created.
        Dim file As String = WriteTable("ADResults", Columns, UserRow(name, givenName:=""))
        Using main As New MyAdPort()
            Import(main, file, "OU=SBSUsers")
            Assert.Contains("Mandatory 'givenName' value is missing, skipping this user", Ui.Messages())
            Assert.Empty(Search("(sAMAccountName=" & name & ")"))

            ' An empty OU box aborts the whole import with its own message.
            Dim panel As pc_import = Import(main, file, "")
            Assert.Equal("User import aborted", panel.ToolStripStatusLabel1.Text)
            Assert.Contains("No destination OU provided. Please check your Filter String", Ui.Messages())
        End Using
    End Sub
End Class

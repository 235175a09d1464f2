''' <summary>
''' What the tests share: the seeded domain of the directory stand-in (stubs/directory), files
''' written as the Export panel writes them, and the journal of the Exchange stand-in.
''' </summary>
Friend Module Fixtures
    ''' <summary>The path that the program reads from the stand-in's RootDSE.</summary>
    Friend Const Domain As String = "LDAP://dc=example,dc=com"
    ''' <summary>Tells this run's entries from those that an earlier run left in the directory.</summary>
    Friend ReadOnly Run As String = Guid.NewGuid().ToString("N").Substring(0, 6)
    Friend ReadOnly Here As String = Path.GetDirectoryName(GetType(MyAdPort).Assembly.Location)
    ''' <summary>The folder of the files that the tests write; the file dialogs open in it.</summary>
    Friend ReadOnly Files As String = Directory.CreateDirectory(Path.Combine(Here, "files")).FullName

    ''' <summary>Opens the main window and brings the panel of the given button to the front.</summary>
    Friend Function OpenPanel(Of T As Control)(ByVal main As MyAdPort, ByVal button As Button) As T
        Ui.StartClosingMessageBoxes()
        Ui.Settle()
        main.Show()
        button.PerformClick()
        Application.DoEvents()
        Ui.Forget()
        Return DirectCast(main.Panel1.Controls(0), T)
    End Function

    ''' <summary>Chooses the file in the file dialog of a panel's Browse button, as a user does.</summary>
    Friend Sub Browse(ByVal dialog As OpenFileDialog, ByVal button As Button, ByVal box As TextBox, ByVal file As String)
        dialog.InitialDirectory = Files
        dialog.FileName = file
        button.PerformClick()
        Assert.Equal(file, box.Text)
    End Sub

    ''' <summary>Writes a table to an XML file with its schema, as the Export panel does.</summary>
    Friend Function WriteTable(ByVal tableName As String, ByVal columns As String(), ParamArray rows As String()()) As String
        Dim table As New DataTable(tableName)
        For Each c As String In columns
            table.Columns.Add(c, GetType(String))
        Next
        For Each r As String() In rows
            table.Rows.Add(r)
        Next
        Dim file As String = Path.Combine(Files, tableName & "_" & Guid.NewGuid().ToString("N") & ".xml")
        table.WriteXml(file, XmlWriteMode.WriteSchema, False)
        Return file
    End Function

    ''' <summary>The entries under the stand-in's domain that the filter matches.</summary>
    Friend Function Search(ByVal filter As String) As List(Of SearchResult)
        Using searcher As New DirectorySearcher(New DirectoryEntry(Domain), filter)
            Return searcher.FindAll().Cast(Of SearchResult).ToList()
        End Using
    End Function

    Friend Function JournalLines() As String()
        Dim journal As String = Path.Combine(Here, "exchange_journal.txt")
        Return If(File.Exists(journal), File.ReadAllLines(journal), New String() {})
    End Function
End Module

' Runs a directory search for users and another for groups on two background threads through
' BackGroundSearch, and builds a DataTable from each set of results. It then lets the user export
' the selected columns and users, plus groups filtered by type, to XML files. The search object's
' events arrive in the handlers below, which change controls only through Me.Invoke and the small
' UI methods at the end of the class. Each search recreates both tables, so Go must run before
' Export; the two counters behind the status text and progress bar change only on the UI thread.
Imports System.DirectoryServices
Imports System.Threading

Public Class pc_export
    ''' <summary>
    ''' Replaced on every search; because it is declared WithEvents, assigning a new instance moves
    ''' the Handles clauses below onto that instance's events.
    ''' </summary>
    Private WithEvents bkg As BackGroundSearch
    ''' <summary>
    ''' User results, one String column per attribute name seen; Nothing until the first search.
    ''' </summary>
    Private myTable As DataTable
    ''' <summary>
    ''' Group results, restricted to the attribute names listed in bkg_GroupResultFound.
    ''' </summary>
    Private myGroupTable As DataTable
    ''' <summary>
    ''' Set from the TotalResultsFound event and used as the divisor for the progress percentage.
    ''' </summary>
    Private totalEntriesFound As Integer = 0
    ''' <summary>
    ''' Raised by one for each user result, then read back for the status text and progress.
    ''' </summary>
    Private currentEntriesCount As Integer = 0

    ''Delegates to communicate with the UI thread ------------------------------------------------------------------------
    Private Delegate Sub colResult(ByVal textEntry As String)
    ''' <summary>
    ''' Each delegate matches one UI method below and is passed to Me.Invoke so that method runs on
    ''' the form's thread.
    ''' </summary>
    Private Delegate Sub displayResult(ByVal textEntry As String)
    Private Delegate Sub displayStatus(ByVal statusText As String)
    Private Delegate Sub displayProgress(ByVal progressPercent As Integer)
    Private Delegate Sub dataResult(ByVal wDataTable As DataTable)
    Private Delegate Sub setFoundTotal(ByVal entrFound As Integer)
    Private Delegate Sub increaseCurrentFound()


#Region "Button Click handlers and search methods"

    Private Sub btn_go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_go.Click
        ' Lists and counters are reset before the threads start, so progress for the new run
        ' counts up from zero.
        results.Items.Clear()
        cols.Items.Clear()
        totalEntriesFound = 0
        currentEntriesCount = 0
        ToolStripProgressBar1.Value = 0
        bgMethod()
    End Sub

    Private Sub ExportXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportXml.Click
        Dim wFilePath As String = ""
        ' The tables are made when a search starts: before that there is nothing to export.
        If myTable Is Nothing Then
            MessageBox.Show("Please run a search first")
            Return
        End If
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            wFilePath = SaveFileDialog1.FileName

            ''--- Remove Any data table columns that are NOT selected
            Dim tmpTable As DataTable = myTable.Copy
            ' Loops over myTable's columns while removing from the copy, so the collection being
            ' enumerated never changes; with cn, mail and samaccountname found and only cn
            ' selected, tmpTable keeps just cn.
            For Each wColumn As DataColumn In myTable.Columns
                If Not cols.SelectedItems.Contains(wColumn.ColumnName) Then
                    tmpTable.Columns.Remove(wColumn.ColumnName)
                End If
            Next

            ''--- Export All Users -> if Export Selected users is checked, remove all unselected in the data table
            ''---- keeps the code simple here and allows for logic pattern [Contains(uname) -> Export; else->skip] onwards
            If rb_exportSelectedUsers.Checked = True Then
                ' Rows to drop are gathered first and removed after the loop, because removing
                ' rows from Rows inside its own For Each would change the collection under
                ' enumeration.
                Dim lstRows As New List(Of DataRow)
                Dim uname As String
                ' Row positions in tmpTable match myTable here, since Copy keeps row order and
                ' nothing is removed until after this loop, which the index lookup below depends
                ' on.
                For Each drow As DataRow In tmpTable.Rows
                    ' The match is by samaccountname, read from the same row of the search's table,
                    ' so that column need not be among the selected columns.
                    uname = myTable.Rows(tmpTable.Rows.IndexOf(drow))("samaccountname")
                    If Not results.SelectedItems.Contains(uname) Then
                        Try
                            lstRows.Add(drow) ''... add to the removal list
                        Catch ex As Exception
                        End Try
                    End If
                Next
                ''iterate through the removal list
                For Each rRow As DataRow In lstRows
                    tmpTable.Rows.Remove(rRow)  ''--remove from the data table
                Next
            End If
            ' WriteSchema puts the table schema ahead of the rows, so the file can be read back
            ' with its columns.
            tmpTable.WriteXml(wFilePath, XmlWriteMode.WriteSchema, False)


            ''-------------------- Export the Group the Data table ------------------------------------------
            If cb_export_secgroups.Checked = True OrElse cb_export_nonsecgroups.Checked = True Then
                Dim groupsFilePath As String = wFilePath.Remove(wFilePath.Length - 4) & "_groups.xml"

                ' Filled by whichever of the single-type branches below runs.
                Dim lstRemovals As New List(Of DataRow)

                ' With both boxes checked the whole group table is written unfiltered; with
                ' neither checked, no group file is made at all.
                If cb_export_secgroups.Checked = True AndAlso cb_export_nonsecgroups.Checked = True Then
                    myGroupTable.WriteXml(groupsFilePath, XmlWriteMode.WriteSchema, False)
                ElseIf cb_export_secgroups.Checked = True AndAlso cb_export_nonsecgroups.Checked = False Then
                    ' Filtering works on a copy, so myGroupTable stays whole for later exports.
                    Dim tmpTable2 As DataTable = myGroupTable.Copy
                    For Each drow As DataRow In tmpTable2.Rows
                        ' Rows with this samaccounttype go into the removal list. These are the
                        ' groups listed as non-security, so only the rest is written.
                        If drow("samaccounttype").ToString = "268435457" Then
                            lstRemovals.Add(drow) ''... add to the removal list
                        End If
                    Next
                    ''iterate through the removal list
                    For Each rRow As DataRow In lstRemovals
                        tmpTable2.Rows.Remove(rRow)  ''--remove from the data table
                    Next
                    tmpTable2.WriteXml(groupsFilePath, XmlWriteMode.WriteSchema, False)
                ElseIf cb_export_secgroups.Checked = False AndAlso cb_export_nonsecgroups.Checked = True Then
                    Dim tmpTable3 As DataTable = myGroupTable.Copy
                    For Each drow As DataRow In tmpTable3.Rows
                        ' The inverse test keeps only rows with that samaccounttype, the same
                        ' groups routed to the non-security list.
                        If (drow("samaccounttype").ToString <> "268435457") Then
                            lstRemovals.Add(drow) ''... add to the removal list
                        End If
                    Next
                    ''iterate through the removal list
                    For Each rRow As DataRow In lstRemovals
                        tmpTable3.Rows.Remove(rRow)  ''--remove from the data table
                    Next
                    tmpTable3.WriteXml(groupsFilePath, XmlWriteMode.WriteSchema, False)
                End If


            End If
            ' Reached after the user file and any group file have been written.
            MessageBox.Show("Export completed")
        End If
    End Sub

    Private Sub bgMethod()
        Try
            ' A new search object and new tables for each run keep rows and columns from earlier
            ' searches out of the results.
            bkg = New BackGroundSearch()
            myTable = New DataTable("ADResults")
            myGroupTable = New DataTable("ADGroupResults")

            With bkg
                .RootPath = rootPath.Text
                .FilterString = searchString.Text
                ' With integrated authentication checked, no credentials are set on the search
                ' object.
                If Not CB_intauth.Checked Then
                    .UserID = tb_username.Text
                    .Password = tb_password.Text
                End If
                .PageSize = 5
                ' The user handler builds its columns from the property names each result returns,
                ' not from this array.
                .PropertiesToLoad = {"cn", "mail", "telephoneNumber"}

                '' use thread to invoke our method asynch
                Dim t As New Thread(AddressOf .StartSearch)
                ' The user and group searches run at the same time, and their events come in on
                ' their own threads.
                t.Start()

                '' search for groups and store the result for later use
                Dim groupSearch As New Thread(AddressOf .searchGroups)
                groupSearch.Start()

            End With
        Catch ex As Exception
            ' This Try only covers setup and starting the threads; exceptions raised later inside
            ' those threads are not caught here.
            MessageBox.Show("Could not start the search, please check your Filter and Connection")
        End Try
    End Sub
#End Region


    Private Sub refreshDataView(ByVal whichDataTable As DataTable)
        ' A new BindingSource on each call rebinds the grid to whichever table is passed.
        Dim bs As New BindingSource
        bs.DataSource = whichDataTable
        dgResults.DataSource = bs
    End Sub

    Private Sub CB_intauth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_intauth.CheckedChanged
        ' The credential boxes are only editable when integrated authentication is off.
        tb_username.Enabled = Not CB_intauth.Checked
        tb_password.Enabled = Not CB_intauth.Checked
    End Sub


#Region "Method to handle Event BackGroundSearch triggers"

    Private Sub bkg_ResultFound(ByVal result As System.DirectoryServices.SearchResult) Handles bkg.ResultFound
        ' Only results with samaccountname reach the list box, but every result still becomes a
        ' table row.
        If result.Properties.Contains("samaccountname") Then
            Dim uName As String = result.Properties("samaccountname").Item(0)
            Dim d As New displayResult(AddressOf AddTextToListBox)
            Me.Invoke(d, uName)
        End If

        ''--------- Add to the data table 
        Dim drow As DataRow
        drow = myTable.NewRow
        For Each wProp As String In result.Properties.PropertyNames
            Try
                ' A column is added the first time an attribute name appears, and its name goes
                ' into the column list once; earlier rows keep DBNull in it.
                If Not myTable.Columns.Contains(wProp) Then
                    myTable.Columns.Add(wProp, GetType(String))
                    Dim wCol As New colResult(AddressOf AddTextToColBox)
                    Me.Invoke(wCol, wProp.ToString)
                End If

            Catch ex As Exception
                ''Silently ignore..
            End Try

            ''--- add to data table
            Dim joinedValues As String = String.Empty
            ' Multi-valued attributes become one string: values a and b give "a;b;" and then "a;b"
            ' after TrimEnd.
            For Each x As Object In result.Properties(wProp)
                joinedValues = joinedValues & x.ToString & ";"
            Next
            joinedValues = joinedValues.TrimEnd(";")
            drow(wProp) = joinedValues
        Next
        myTable.Rows.Add(drow)

        ''--------------- Increase FoundTotal count --------------------------------------------------------------
        Dim FoundTotal As New increaseCurrentFound(AddressOf invokeincreaseCurrentFound)
        ' The count is raised on the UI thread before the status text is built, so the message
        ' includes this result.
        Me.Invoke(FoundTotal)
        ''------------------ Update the UI with current SearchResult and status -------------------------------------
        Dim dStatus As New displayStatus(AddressOf AddDisplayStatus)
        Me.Invoke(dStatus, "Fetching user " & currentEntriesCount & " of " & totalEntriesFound)

        Dim dProgress As New displayProgress(AddressOf AddDisplayProgress)
        ' The percentage is current over total times 100; 3 of 12 gives 0.25 * 100 = 25.
        Me.Invoke(dProgress, CInt((currentEntriesCount / totalEntriesFound) * 100))

    End Sub

    Private Sub bkg_SearchCompleted(ByVal entriesFound As Integer) Handles bkg.SearchCompleted
        ' Preselects common naming columns when they were found, so an export made without
        ' choosing columns still includes them. Raised on the search thread, so the list box is
        ' changed through Invoke.
        Me.Invoke(New MethodInvoker(Sub()
                                        If cols.Items.IndexOf("givenname") > -1 Then
                                            cols.SetSelected(cols.Items.IndexOf("givenname"), True)
                                        End If
                                        If cols.Items.IndexOf("cn") > -1 Then
                                            cols.SetSelected(cols.Items.IndexOf("cn"), True)
                                        End If
                                        If cols.Items.IndexOf("samaccountname") > -1 Then
                                            cols.SetSelected(cols.Items.IndexOf("samaccountname"), True)
                                        End If
                                        If cols.Items.IndexOf("userprincipalname") > -1 Then
                                            cols.SetSelected(cols.Items.IndexOf("userprincipalname"), True)
                                        End If
                                    End Sub))

        ''--------------------- refresh the dataview
        Try
            Dim d As New dataResult(AddressOf refreshDataView)
            ' The grid is bound once, at completion, rather than after each result.
            Me.Invoke(d, myTable)

            Dim dStatus As New displayStatus(AddressOf AddDisplayStatus)
            Me.Invoke(dStatus, totalEntriesFound & " users added")

        Catch ex As Exception

        End Try

        ' The message uses the count passed with the event, while the status text uses
        ' totalEntriesFound.
        MessageBox.Show(String.Format("{0} Entries Found", entriesFound))
    End Sub

    Private Sub bkg_totalFound(ByVal totalEntries As Integer) Handles bkg.TotalResultsFound
        Dim dStat As New displayStatus(AddressOf AddDisplayStatus)
        ' Shows the total in the status bar, then stores it on the UI thread for later progress
        ' calculations.
        Me.Invoke(dStat, totalEntries.ToString & " found")
        ''----- Define delegate to store the total number of entries found
        Dim sFound As New setFoundTotal(AddressOf invokeFoundTotal)
        Me.Invoke(sFound, totalEntries)
    End Sub

    Private Sub bkg_GroupResultFound(ByVal result As System.DirectoryServices.SearchResult) Handles bkg.GroupResultFound
        If result.Properties.Contains("samaccountname") Then
            Dim gName As String = result.Properties("samaccountname").Item(0)
            Dim gType As String = result.Properties("samaccounttype").Item(0)
            ' Routes the name by samaccounttype: the value the export drops for security groups
            ' sends it to the non-security list, and anything else goes to the main group list.
            Select Case gType
                Case 268435457
                    Dim d As New displayResult(AddressOf AddTextToNonSecurityGroupListBox)
                    Me.Invoke(d, gName)
                Case Else
                    Dim d As New displayResult(AddressOf AddTextToGroupListBox)
                    Me.Invoke(d, gName)
            End Select

        End If

        ''--------- Add to the data table 
        Dim drow As DataRow
        drow = myGroupTable.NewRow
        ' Only attributes in this array become group columns.
        Dim groupColumns() As String = {"samaccounttype", "grouptype", "samaccountname", "mail", "description", "instancetype", "member"}
        For Each wProp As String In result.Properties.PropertyNames
            ' The name is lowercased just for this check, so a match ignores case, but the column
            ' is added under the name as returned.
            If Array.IndexOf(groupColumns, wProp.ToLower) > -1 Then
                Try
                    If Not myGroupTable.Columns.Contains(wProp) Then
                        myGroupTable.Columns.Add(wProp, GetType(String))
                    End If

                Catch ex As Exception
                    ''Silently ignore..
                End Try

                ''--- add to data table
                Dim joinedValues As String = String.Empty
                For Each x As Object In result.Properties(wProp)
                    joinedValues = joinedValues & x.ToString & ";"
                Next
                joinedValues = joinedValues.TrimEnd(";")
                drow(wProp) = joinedValues
            End If

        Next
        ' The row is added even when none of the listed attributes came back, leaving every cell
        ' DBNull.
        myGroupTable.Rows.Add(drow)
    End Sub

    Private Sub bkg_GroupSearchCompleted(ByVal entriesFound As Integer) Handles bkg.GroupSearchCompleted
        ' Only reports the count; the group table has already been filled row by row in the
        ' handler above.
        MessageBox.Show(String.Format("{0} Group Entries Found", entriesFound))
    End Sub
#End Region

    ''' <summary>
    ''' Declare Methods to update the UI in a thread safe manner
    ''' </summary>
    ''' <remarks></remarks>
#Region "Thread safe UI config - Delegate 'InvokeRequired Handlers"

    ''' <summary>
    ''' Each method in this region is called through Me.Invoke from the search handlers, so it runs
    ''' on the form's thread.
    ''' </summary>
    Private Sub AddTextToListBox(ByVal textEntry As String)
        results.Items.Add(textEntry)
    End Sub

    Private Sub AddTextToGroupListBox(ByVal textEntry As String)
        grouplist.Items.Add(textEntry)
    End Sub

    Private Sub AddTextToNonSecurityGroupListBox(ByVal textEntry As String)
        grouplist_nonsecurity.Items.Add(textEntry)
    End Sub
    Private Sub AddTextToColBox(ByVal textEntry As String)
        cols.Items.Add(textEntry)
    End Sub
    Private Sub AddDisplayStatus(ByVal statusText As String)
        ToolStripStatusLabel1.Text = statusText
    End Sub
    Private Sub AddDisplayProgress(ByVal progressPercent As Integer)
        ToolStripProgressBar1.Value = progressPercent
    End Sub
    Private Sub invokeFoundTotal(ByVal entrFound As Integer)
        ' Besides the Go click, this is the only place that sets the total, so it is always
        ' written on the UI thread.
        totalEntriesFound = entrFound
    End Sub
    Private Sub invokeincreaseCurrentFound()
        ' One call for each user result, made from bkg_ResultFound.
        currentEntriesCount += 1
    End Sub

#End Region

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Try
            ' Opens a web page through the system's default handler; if that fails to start, the
            ' error is ignored.
            System.Diagnostics.Process.Start("http://msdn.microsoft.com/en-us/library/windows/desktop/aa746475(v=vs.85).aspx")
        Catch ex As Exception

        End Try
    End Sub
End Class

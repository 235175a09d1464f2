' Reads an exported group list from an XML file into a grid and recreates the selected groups in
' Active Directory on a background worker. The worker runs three steps in order. checkGroups makes
' sure the security and distribution OUs named on the form exist, offering to create them.
' createGroups creates missing groups and then adds their members, and createMailAccounts passes
' the queued mail-enabled groups on for mailbox setup. Directory binds go through NewEntry, so the
' typed credentials apply whenever integrated authentication is unchecked; the steps share
' actionAborted, the shared errorCounter and the mail-account list, all reset on each Import
' click.
Imports System.DirectoryServices
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Management.Automation
Imports System.Runtime.InteropServices
Imports System.Xml

Public Class pc_importgroups

    ''' <summary>
    ''' This counter is shared by all instances and reset at the start of each import. SetADProperty,
    ''' a failed group commit and a failed row increment it, so the final status reports them;
    ''' member failures are only logged.
    ''' </summary>
    Private Shared errorCounter As Integer = 0
    ''' <summary>
    ''' Shared by all instances; every failure this class records goes through it, including the
    ''' member failures that errorCounter doesn't count.
    ''' </summary>
    Public Shared mErrorHandler As errorHandler = errorHandler.GetSingleton()

    'StringChanged event
    Private Delegate Sub StatusStringChangedEventHandler(ByVal statusLabel As String)
    ''' <summary>
    ''' Raised from both the UI thread and the worker thread; statStringChanged moves it onto the
    ''' panel's thread before it writes the label.
    ''' </summary>
    Private Event StatusStringChanged As StatusStringChangedEventHandler
    '
    ' For creating mailboxes in Exchange
    Private myListOfNewMailaccounts As List(Of NewMailAccount)
    '
    Private WithEvents ADCreateWorker As BackgroundWorker

    ''' <summary>
    ''' Because the field is WithEvents, assigning it here attaches the Handles clauses for DoWork,
    ''' ProgressChanged and RunWorkerCompleted. WorkerReportsProgress must be True, or the
    ''' ReportProgress call in createGroups throws.
    ''' </summary>
    Sub New()
        InitializeComponent()
        ADCreateWorker = New BackgroundWorker
        ADCreateWorker.WorkerReportsProgress = True
    End Sub

    Private Sub pc_importgroups_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Find the default LDAP path of this computer's root they belong to...
        Dim rootDir As String = GetDefaultLDAPPath()
        ' GetDefaultLDAPPath returns an empty string on any failure, so an unreachable domain
        ' leaves whatever rootPath already holds.
        If rootDir.Length > 0 Then
            rootPath.Text = rootDir
        End If
    End Sub


    Private Sub browse_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browse_btn.Click
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            importfile.Text = OpenFileDialog1.FileName
            ' readSelectedXml reports most of its own errors; this catch only covers what escapes
            ' it.
            Try
                readSelectedXml()
            Catch ex As Exception
                MessageBox.Show("The selected file couldn't be read")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Set by any step that must stop the run. The worker checks it between steps, and the
    ''' completion handler uses it to choose the final status; each Import click resets it.
    ''' </summary>
    Private actionAborted As Boolean = False

    Private Sub btn_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_import.Click
        ' A click while an import still runs is ignored: it would reset that run's counter and list.
        If ADCreateWorker.IsBusy Then Return
        ' Only selected rows are imported. With none selected nothing is reset and the worker is
        ' not started.
        If importresults.SelectedRows.Count > 0 Then
            ' Initialize counter of the number of AD errors encountered
            errorCounter = 0
            ' Initialize list in which the information of the users is stored
            myListOfNewMailaccounts = New List(Of NewMailAccount)
            actionAborted = False
            RaiseEvent StatusStringChanged("Group import started")
            ToolStripProgressBar1.Value = 0
            ' Lets the status label and progress bar repaint before the worker starts.
            Application.DoEvents()
            ADCreateWorker.RunWorkerAsync()
        Else
            MessageBox.Show("No rows selected to import")
        End If
    End Sub

    Private Sub selectall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectall.Click
        ' The import reads SelectedRows, so selecting every row here is how the whole file gets
        ' imported.
        For Each row As DataGridViewRow In importresults.Rows
            row.Selected = True
        Next
    End Sub

    Private Sub btn_getLocalPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_getLocalPath.Click
        Dim rootDir As String = GetDefaultLDAPPath()
        If rootDir.Length > 0 Then
            rootPath.Text = rootDir
        End If
    End Sub

    Private Sub CB_intauth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_intauth.CheckedChanged
        ' NewEntry reads this checkbox each time it binds, so toggling it between imports changes
        ' the credentials of later binds.
        tb_username.Enabled = Not CB_intauth.Checked
        tb_password.Enabled = Not CB_intauth.Checked
    End Sub

    ''' <summary>
    ''' An entry for the path that binds with the typed user and password when integrated
    ''' authentication is off. The entries found or added through it bind the same way.
    ''' </summary>
    Private Function NewEntry(ByVal LDAPPath As String) As DirectoryEntry
        Dim entry As New DirectoryEntry(LDAPPath)
        If CB_intauth.Checked = False Then
            entry.Username = tb_username.Text
            entry.Password = tb_password.Text
        End If
        Return entry
    End Function

    ''' <summary>
    ''' Writes one string value into a property, splitting on ";" into several values: "a;b" becomes
    ''' two values. Nothing or an empty string leaves the property untouched, so blank cells (DBNull
    ''' reads as empty) are skipped. If the property already holds values, each split part
    ''' overwrites the value at the same position; otherwise the parts are added. Any exception is
    ''' logged with the value and property name and counted in errorCounter, and the caller goes on
    ''' with its next attribute.
    ''' </summary>
    Public Shared Sub SetADProperty(ByVal de As DirectoryEntry, ByVal pName As String, ByVal pValue As String)
        Dim strArr As String()
        Dim MultiStringValues() As String

        Try
            If Not pValue Is Nothing Then
                If Not pValue = String.Empty Then
                    If de.Properties.Contains(pName) Then
                        If pValue.Contains(";") Then
                            strArr = pValue.Split(";")
                            For intCounter As Integer = 0 To strArr.GetUpperBound(0)
                                de.Properties(pName)(intCounter) = strArr(intCounter)
                            Next
                        Else
                            de.Properties(pName)(0) = pValue
                        End If
                    Else
                        If pValue.Contains(";") Then
                            MultiStringValues = pValue.Split(";")
                            de.Properties(pName).AddRange(MultiStringValues)
                        Else
                            de.Properties(pName).Add(pValue)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            errorCounter += 1
            mErrorHandler.appendError(ex, "error adding VALUE " & pValue & " to PROPERTY " & pName)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only when createMailboxes is checked and createGroups queued at least one group. A
    ''' failure sets actionAborted, so the completion handler reports the import as aborted even
    ''' though the groups already exist. "Mailaccounts created" is raised even after a failure, and
    ''' the completion handler then overwrites it.
    ''' </summary>
    Private Sub createMailAccounts()
        If createMailboxes.Checked = True Then
            RaiseEvent StatusStringChanged("Creating mailaccounts, please be patient...")
            If Not myListOfNewMailaccounts Is Nothing Then
                If myListOfNewMailaccounts.Count > 0 Then
                    Try
                        CreateMailbox.EnableMultipleExchangeDistriGroups(myListOfNewMailaccounts)
                    Catch ex As Exception
                        RaiseEvent StatusStringChanged("Error while creating mailaccounts")
                        actionAborted = True
                        mErrorHandler.appendError(ex, "Error while creating mailboxes")
                        MessageBox.Show("Error while creating mailboxes: " & ex.ToString)
                    End Try
                End If
            End If
            RaiseEvent StatusStringChanged("Mailaccounts created")
        End If
    End Sub

    ''' <summary>
    ''' Loads the chosen file into a DataTable and binds it to the grid through a BindingSource. The
    ''' grid's column names then come from the table's columns, and createGroups reads them by name
    ''' (samaccountname, samaccounttype, grouptype, instancetype, member, mail). A table not named
    ''' ADGroupResults is rejected and disables Import. A file with zero rows still binds, but
    ''' Import is enabled only when at least one row loaded.
    ''' </summary>
    Private Sub readSelectedXml()
        If importfile.Text = String.Empty OrElse importfile.Text.Length <= 0 Then
            MessageBox.Show("Please select a valid XML file first")
            Return
        End If
        If File.Exists(importfile.Text) = False Then
            MessageBox.Show("The selected file couldn't be found")
            Return
        End If
        Try
            Dim tempDataTable As New DataTable
            Dim xmlSettings As New XmlReaderSettings
            ' Prohibit makes a DTD in the file raise an error instead of being processed, and the
            ' null resolver keeps the reader from fetching any external resource.
            xmlSettings.DtdProcessing = DtdProcessing.Prohibit
            xmlSettings.XmlResolver = Nothing
            Using fileReader As XmlReader = XmlReader.Create(importfile.Text, xmlSettings)
                tempDataTable.ReadXml(fileReader)
            End Using
            If tempDataTable.TableName <> "ADGroupResults" Then
                MessageBox.Show("Invalid scheme name. Please make sure you've selected the export user file")
                tempDataTable.Dispose()
                btn_import.Enabled = False
                Return
            End If
            If tempDataTable.Rows.Count > 0 Then
                btn_import.Enabled = True
            End If
            Dim tempBindingSource As New BindingSource
            tempBindingSource.DataSource = tempDataTable
            importresults.DataSource = tempBindingSource
        Catch ex As Exception
            mErrorHandler.appendError(ex, "Error while trying to read XML file")
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    'creation of groups

    Public Sub checkGroups()
        ' Runs on the worker thread from ADCreateWorker_start. Each OU field loses a leading "ou="
        ' in any case ("OU=Groups" becomes "Groups"), and each name is then searched for anywhere
        ' under the root path. A missing OU is offered for creation directly under the root path.
        ' Declining, an empty field or a failed creation sets actionAborted, so the worker stops
        ' before createGroups.
        Dim ouString As String = rootPath.Text
        Dim secString As String = secSearchString.Text
        Dim nonsecString As String = nonsecSearchString.Text
        Dim secOU As String = String.Empty
        Dim nonsecOu As String = String.Empty

        ' Check security OU
        Dim secOUexists As String = secString
        Dim nonsecOUexists As String = nonsecString
        If Not secOUexists.Length > 0 Then
            MessageBox.Show("No destination OU provided for the security groups. Please check your destination ou for Security Groups")
            actionAborted = True
            Return
        ElseIf secOUexists.ToLower.StartsWith("ou=") Then
            secOUexists = secOUexists.Substring(3)
        End If
        ' Check distribution OU
        If Not nonsecOUexists.Length > 0 Then
            MessageBox.Show("No destination OU provided for the distribution groups. Please check your destination ou for Distribution Groups")
            actionAborted = True
            Return
        ElseIf nonsecOUexists.ToLower.StartsWith("ou=") Then
            nonsecOUexists = nonsecOUexists.Substring(3)
        End If

        ' Search_OU returns "" both when nothing matches and when the search fails, so an
        ' unreachable root also leads to the create prompt.
        secOU = Me.Search_OU(ouString, secOUexists)
        If secOU.Length <= 0 Then
            Dim createSecOU As MsgBoxResult = MsgBox("The provided OU for the Security Groups doesn't exist, do you want to create it now?", MsgBoxStyle.YesNo, "OU not found")
            If createSecOU = MsgBoxResult.Yes Then
                Try
                    Dim createdOU As Boolean = Create_OU(secOUexists, ouString)
                    If Not createdOU Then
                        MessageBox.Show("Unable to create the security group OU, please verify your LDAP path")
                        actionAborted = True
                        Return
                    End If
                Catch ex As Exception
                    mErrorHandler.appendError(ex, "Error while trying to create the security group OU, please verify your LDAP path")
                    MessageBox.Show("Error while trying to create the security group OU, please verify your LDAP path")
                    actionAborted = True
                    Return
                End Try
            Else
                actionAborted = True
                Return
            End If
        End If
        nonsecOu = Me.Search_OU(ouString, nonsecOUexists)
        If nonsecOu.Length <= 0 Then
            Dim createNonSecOU As MsgBoxResult = MsgBox("The provided OU for the Distribution Groups doesn't exist, do you want to create it now?", MsgBoxStyle.YesNo, "OU not found")
            If createNonSecOU = MsgBoxResult.Yes Then
                Try
                    ' Create_OU takes the OU name first and the parent path second.
                    Dim createdOU As Boolean = Create_OU(nonsecOUexists, ouString)
                    If Not createdOU Then
                        MessageBox.Show("Unable to create the distribution group OU, please verify your LDAP path")
                        actionAborted = True
                        Return
                    End If
                Catch ex As Exception
                    mErrorHandler.appendError(ex, "Error while trying to create the distribution group OU, please verify your LDAP path")
                    MessageBox.Show("Error while trying to create the distribution group OU, please verify your LDAP path")
                    actionAborted = True
                End Try
            Else
                actionAborted = True
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes two passes over the selected rows. The first creates each group not already in the
    ''' directory and copies the row's other columns onto it as attributes. Rows whose
    ''' samaccounttype is 268435457 go to the distribution OU, all others to the security OU. The
    ''' first pass also queues mail-enabled rows for createMailAccounts. The second pass, when
    ''' importMembers is checked, finds each group by CN and adds the listed members that aren't
    ''' already in it.
    ''' </summary>
    Public Sub createGroups()
        Dim ouString As String = rootPath.Text
        Dim secString As String = secSearchString.Text
        Dim nonsecString As String = nonsecSearchString.Text

        Dim highestLevel As DirectoryEntry
        Dim secOUexists As String = secString
        Dim nonsecOUexists As String = nonsecString
        Dim dirSecEntry As DirectoryEntry
        Dim dirNonSecEntry As DirectoryEntry

        Try
            ' The root and the helper searches all bind through NewEntry, so the OU entries that
            ' the groups are added to carry the same credentials.
            highestLevel = NewEntry(ouString)
            ' Search_OU_entry returns Nothing instead of throwing when the OU isn't found. The
            ' miss then surfaces per row when Children.Add is called on it, and the row's handler
            ' logs and counts it.
            dirSecEntry = Search_OU_entry(ouString, secOUexists)
            dirNonSecEntry = Search_OU_entry(ouString, nonsecOUexists)


        Catch ex As Exception
            mErrorHandler.appendError(ex, "Unable to perform ad query, please check filter and connection string")
            MessageBox.Show("Unable to perform ad query, please check filter and connection string" & vbNewLine & "Details : " & ex.ToString)
            actionAborted = True
            Return
        End Try

        ' ImportCounter is the denominator for both the status text and the progress percentage.
        ' Rows skipped with Continue For still use up a number in currentimport but report no
        ' progress.
        Dim ImportCounter As Integer = importresults.SelectedRows.Count
        Dim currentimport As Integer = 0
        Dim totalColumnsToImport As Integer = importresults.Columns.Count

        For Each row As DataGridViewRow In importresults.SelectedRows
            currentimport += 1
            Dim CN As String = String.Empty
            Try
                ' Check if any value for sAMAccountname is set
                If row.Cells("samaccountname").Value Is Nothing OrElse row.Cells("samaccountname").Value.ToString.Length <= 0 Then
                    MessageBox.Show("Mandatory 'sAMAccountName' value is missing, skipping this group")
                    Continue For
                End If
                If row.Cells("samaccounttype").Value Is Nothing OrElse row.Cells("samaccounttype").Value.ToString.Length <= 0 Then
                    MessageBox.Show("Mandatory 'sAMAccountType' value is missing, skipping this group")
                    Continue For
                End If
                If row.Cells("grouptype").Value Is Nothing OrElse row.Cells("grouptype").Value.ToString.Length <= 0 Then
                    MessageBox.Show("Mandatory 'grouptype' value is missing, skipping this group")
                    Continue For
                End If
                CN = row.Cells("samaccountname").Value.ToString
                RaiseEvent StatusStringChanged("Importing group " & currentimport & " of " & ImportCounter & " : " & CN)
                'Manipulate AD group attributes...
                ' Matches cn or samAccountName of any object anywhere under the root. A match
                ' means the group is neither created nor updated, but it still takes part in mail
                ' queuing and member import.
                Dim HasGroup As Boolean = CheckGroupExistance(ouString, CN)
                If HasGroup = False Then
                    Dim accountType As String = row.Cells("samaccounttype").Value.ToString
                    Dim newGroup As DirectoryEntry
                    ' The comparison is on the cell text, so the value must read exactly 268435457
                    ' for the group to land in the distribution OU.
                    If accountType = "268435457" Then
                        newGroup = dirNonSecEntry.Children.Add("CN=" & CN, "group")
                    Else
                        newGroup = dirSecEntry.Children.Add("CN=" & CN, "group")
                    End If
                    ' Import the other group attributes, except the group attributes mentioned in the if-statement
                    For attributeCountr As Integer = 0 To (totalColumnsToImport - 1)
                        ' cn comes from the RDN passed to Children.Add, and member is handled in
                        ' the second pass. The two type attributes are set below with CInt, and
                        ' instancetype with them. Every other column, samaccountname and mail
                        ' included, is copied as text through SetADProperty.
                        If Not importresults.Columns(attributeCountr).Name.ToLower = "cn" AndAlso _
                            Not importresults.Columns(attributeCountr).Name.ToLower = "member" AndAlso _
                            Not importresults.Columns(attributeCountr).Name.ToLower = "grouptype" AndAlso _
                            Not importresults.Columns(attributeCountr).Name.ToLower = "samaccounttype" AndAlso _
                            Not importresults.Columns(attributeCountr).Name.ToLower = "instancetype" Then
                            ' All other attributes to be configured for the group
                            SetADProperty(newGroup, importresults.Columns(attributeCountr).Name, row.Cells(attributeCountr).Value.ToString)
                        End If
                    Next

                    ' Change the grouptype of the newly created group
                    newGroup.Properties("groupType").Value = CInt(row.Cells("grouptype").Value)
                    ' Change the groupscope of the newly created group
                    newGroup.Properties("instanceType").Value = CInt(row.Cells("instancetype").Value)

                    Try
                        ' Attributes and types wait on the entry until this call writes them
                        ' together. On failure the row is counted, no mail account is queued and
                        ' no progress is reported, but the member pass still visits this row.
                        newGroup.CommitChanges()
                    Catch ex As Exception
                        errorCounter += 1
                        mErrorHandler.appendError(ex, "Error while creating the group account (" & CN & ")")
                        Continue For
                    Finally
                        newGroup.Close()
                    End Try
                End If

                ' Add email enabled, nonsecurity, universal groups to Exchange Distribution lists
                If CDbl(row.Cells("samaccounttype").Value.ToString) = 268435457 AndAlso _
                row.Cells("mail").Value.ToString IsNot Nothing AndAlso _
                row.Cells("mail").Value.ToString.Length > 0 AndAlso _
                CInt(row.Cells("grouptype").Value) = 8 Then
                    Dim mailAlias As String = row.Cells("mail").Value.ToString
                    Dim atIndex As Integer = mailAlias.IndexOf("@")
                    If Not atIndex = -1 Then
                        mailAlias = mailAlias.Remove(atIndex)
                    End If
                    Dim myNewMailAccount As New NewMailAccount(CN, mailAlias)
                    myListOfNewMailaccounts.Add(myNewMailAccount)
                End If

                ' "/" is floating-point division, and the result is converted to Integer for the
                ' call: row 1 of 3 gives 33.3, sent as 33; row 2 gives 66.7, sent as 67; row 3
                ' gives 100.
                ADCreateWorker.ReportProgress((currentimport / ImportCounter) * 100)

            Catch ex As Exception
                errorCounter += 1
                mErrorHandler.appendError(ex, "Error while creating the group account (" & CN & ")")
            End Try
        Next

        ' Assign the the members to the groups
        RaiseEvent StatusStringChanged("Groups imported")
        If importMembers.Checked = True Then
            RaiseEvent StatusStringChanged("Importing group members")
            currentimport = 0
            For Each row As DataGridViewRow In importresults.SelectedRows
                currentimport += 1
                ' Rows that the first pass skipped or failed on are visited again here. Each group
                ' is looked up by a CN equal to its samaccountname, which is how the groups above
                ' were named.
                If Not row.Cells("member").Value.ToString.Length > 0 Then
                    ' No members found, skipping this group
                    Dim groupname As String = row.Cells("samaccountname").Value.ToString
                    RaiseEvent StatusStringChanged("No members in group " & groupname)
                    Continue For
                End If


                ' Search for the group with the domaincontroller
                Dim groupAccountName As String = row.Cells("samaccountname").Value.ToString()

                RaiseEvent StatusStringChanged("Importing group members from " & groupAccountName & " ( " & currentimport & " of " & ImportCounter & " )")
                ' Each group gets its own searcher bound through NewEntry. PageSize turns on paged
                ' results, the server may spend up to ten minutes on the query, and only the first
                ' match is used.
                Dim groupSearcher = New DirectorySearcher(NewEntry(ouString))
                groupSearcher.PageSize = 5
                groupSearcher.ServerTimeLimit = New TimeSpan(0, 10, 0)
                groupSearcher.Filter = "(&(objectClass=group)(CN=" & EscapeLdapFilterValue(groupAccountName) & "))"
                Dim seResults As SearchResultCollection

                Dim activeGroupDomainEntry As DirectoryEntry = Nothing

                ' A failed search skips this group's members and goes on to the next row.
                Try
                    seResults = groupSearcher.FindAll()
                Catch e As Exception
                    mErrorHandler.appendError(e, "Unable to connect to domaincontroller: " & ouString & " , filter = CN=" & groupAccountName)
                    MessageBox.Show("Unable to connect to domaincontroller : " & vbNewLine & e.Message)
                    groupSearcher.Dispose()
                    If activeGroupDomainEntry IsNot Nothing Then
                        activeGroupDomainEntry.Close()
                    End If
                    Continue For
                End Try

                Dim sGroupMembers() As String
                If seResults.Count > 0 Then
                    ' Add the members
                    activeGroupDomainEntry = NewEntry(seResults(0).Path)

                    'Refresh import member Array...
                    sGroupMembers = row.Cells("member").Value.ToString.Split(";")

                    ' Each member is a distinguished name such as "CN=user1,OU=Staff,DC=x,DC=y".
                    ' The text before the first comma, minus its first three characters, gives
                    ' "user1", the cn that is searched for.
                    For intMember As Integer = 0 To sGroupMembers.GetUpperBound(0)
                        Dim activeMember As String = sGroupMembers(intMember)
                        ' A member that fails is logged, and the next members and groups still run.
                        Try
                            Dim tmpArray() As String = activeMember.Split(",")
                            Dim userName As String = tmpArray(0).Substring(3)

                            ' find username
                            Dim userFound As Boolean = False
                            ' findUserName and findUserDN search by cn from an entry built on
                            ' their default empty path, not from rootPath.
                            Dim currentUser As DirectoryEntry = findUserName(userName)

                            ' Check if the user is not already a member of the group
                            If Not IsNothing(currentUser) Then
                                ' Search the user in the group membership of the group
                                Dim Members As Object = activeGroupDomainEntry.Invoke("Members", Nothing)
                                Dim tmpEntry As DirectoryEntry
                                ' Members returns the group's current members. Each one's Name
                                ' (such as "CN=user1") is compared with the found user's Name, and
                                ' a match skips the add. When the user isn't found at all,
                                ' userFound stays False and findUserDN decides.
                                For Each Membership As Object In Members
                                    'Get group members in "tmpEntry"...
                                    tmpEntry = New DirectoryEntry(Membership)

                                    Dim userNamesTemp As String = tmpEntry.Name

                                    If Not userNamesTemp = currentUser.Name Then
                                        userFound = False
                                        Continue For
                                    Else
                                        userFound = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If userFound = False Then
                                ' findUserDN returns the path of the found entry, and that path is
                                ' what the group's Add method receives. An empty result is logged
                                ' as a member not found.
                                Dim DistinguishedName As String = findUserDN(userName)
                                If DistinguishedName.Length > 0 Then
                                    RaiseEvent StatusStringChanged("Adding " & userName & " to " & groupAccountName)
                                    Try
                                        activeGroupDomainEntry.Invoke("Add", New Object() {DistinguishedName})
                                    Catch e As Exception
                                        mErrorHandler.appendError(e, "Unable to add the member: " & userName)
                                        groupSearcher.Dispose()
                                        activeGroupDomainEntry.Close()
                                    End Try
                                Else
                                    mErrorHandler.appendError(Nothing, "Member not found: " & userName)
                                    groupSearcher.Dispose()
                                    activeGroupDomainEntry.Close()
                                End If
                            End If
                        Catch memberEx As Exception
                            mErrorHandler.appendError(memberEx, "Unable to add the member: " & activeMember)
                        End Try

                    Next
                    'Gracefully close the searchresult
                    activeGroupDomainEntry.Close()
                End If
                'Gracefully close the searchresult
                seResults.Dispose()
                groupSearcher.Dispose()
            Next
        End If

        RaiseEvent StatusStringChanged("Import groups and members completed")
        'Gracefully end the base ADSI connection...
        highestLevel.Close()
        dirSecEntry.Close()
        dirNonSecEntry.Close()
    End Sub

    ''' <summary>
    ''' Finds the first organizational unit with this ou value anywhere under LDAPPath and returns
    ''' its path. On a miss FindOne gives Nothing and reading its Path throws. The catch turns that,
    ''' like a bind or search failure, into "", which callers take to mean the OU doesn't exist.
    ''' </summary>
    Public Function Search_OU(ByVal LDAPPath As String, ByVal ObjectName As String) As String
        Try

            'Binds to a specified path in Active Directory.
            Dim dir As DirectoryEntry = NewEntry(LDAPPath)

            'Creates a Directory Searcher Object     
            Dim searcher As DirectorySearcher = New DirectorySearcher(dir)
            searcher.Filter = String.Format("(ou={0})", EscapeLdapFilterValue(ObjectName))
            searcher.SearchScope = SearchScope.Subtree

            'Creates a result set using FindOne..standard search only returns first successful match...
            Dim result As SearchResult = searcher.FindOne

            dir.Close()
            Return result.Path

        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function Search_OU_entry(ByVal LDAPPath As String, ByVal ObjectName As String) As DirectoryEntry
        ' The same search as Search_OU, but it returns the entry itself and strips a leading "ou="
        ' first. Every miss or failure gives Nothing.
        If ObjectName.ToLower.StartsWith("ou=") Then
            ObjectName = ObjectName.Substring(3)
        End If
        Try

            'Binds to a specified path in Active Directory.
            Dim dir As DirectoryEntry = NewEntry(LDAPPath)

            'Creates a Directory Searcher Object     
            Dim searcher As DirectorySearcher = New DirectorySearcher(dir)
            searcher.Filter = String.Format("(ou={0})", EscapeLdapFilterValue(ObjectName))
            searcher.SearchScope = SearchScope.Subtree

            'Creates a result set using FindOne..standard search only returns first successful match...
            Dim result As DirectoryEntry = searcher.FindOne.GetDirectoryEntry

            dir.Close()
            If Not IsNothing(result) Then
                Return result
            End If

        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds "ou=&lt;name&gt;" of class OrganizationalUnit directly under LDAPPath and commits it.
    ''' Any failure returns False instead of throwing.
    ''' </summary>
    Private Function Create_OU(ByVal OU As String, ByVal LDAPPath As String) As Boolean
        Try
            Dim ADSI_Connection As DirectoryEntry = NewEntry(LDAPPath)
            Dim ADSI_OU As DirectoryEntry = ADSI_Connection.Children.Add(String.Format("ou={0}", OU), "OrganizationalUnit")
            ADSI_OU.CommitChanges()

            ADSI_Connection.Close()
            ADSI_OU.Close()
            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function
    'helper functions
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        ' Replaces each character that has meaning in a search filter with a backslash and two hex
        ' digits, so names match literally: "a*(b)" becomes "a\2a\28b\29". Nothing passes through
        ' unchanged.
        If value Is Nothing Then Return value
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c : sb.Append("\5c")
                Case "*"c : sb.Append("\2a")
                Case "("c : sb.Append("\28")
                Case ")"c : sb.Append("\29")
                Case ControlChars.NullChar : sb.Append("\00")
                Case Else : sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns the path of the first object with this cn anywhere under the search root, or "" on a
    ''' miss or failure. With LDAPPath left at its default, the entry is built from an empty path.
    ''' </summary>
    Private Function findUserDN(ByVal userCN As String, Optional ByVal LDAPPath As String = "") As String
        Try
            Dim parentOU As DirectoryEntry = NewEntry(LDAPPath)
            Dim search As New DirectorySearcher(parentOU)
            search.Filter = String.Format("(cn={0})", EscapeLdapFilterValue(userCN))
            search.SearchScope = DirectoryServices.SearchScope.Subtree
            search.PropertiesToLoad.Add("path")
            Dim userPath As DirectoryServices.SearchResult = search.FindOne
            parentOU.Close()
            Return userPath.Path
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Like findUserDN, but returns the found entry itself, or Nothing on a miss or failure.
    ''' </summary>
    Private Function findUserName(ByVal userCN As String, Optional ByVal LDAPPath As String = "") As DirectoryEntry
        Try
            Dim parentOU As DirectoryEntry = NewEntry(LDAPPath)
            Dim search As New DirectorySearcher(parentOU)
            search.Filter = String.Format("(cn={0})", EscapeLdapFilterValue(userCN))
            search.SearchScope = DirectoryServices.SearchScope.Subtree
            Dim userEntry As DirectoryServices.DirectoryEntry = search.FindOne.GetDirectoryEntry
            parentOU.Close()
            Return userEntry
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '
    Public Function GetDefaultLDAPPath() As String
        Dim defaultNamingContext As String = String.Empty
        Try
            Dim RootDSE As New DirectoryEntry("LDAP://RootDSE")
            defaultNamingContext = RootDSE.Properties("DefaultNamingContext").Value
            RootDSE.Close()
            Return "LDAP://" & defaultNamingContext
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Takes the account part of the current Windows identity ("DOMAIN\name" gives "name") and
    ''' returns the path of the object with that samAccountName found below RootDSE. A name without
    ''' "\" throws inside the Try, and the result is "".
    ''' </summary>
    Public Function GetDefaultUserOU() As String
        'We can obviously pass the CN as a parameter to this query, but I choose to harcode the fact that this is for the current logged user. 
        Try
            Dim UserName As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name.Split("\")(1)
            Dim RootDSE As New DirectoryEntry("LDAP://RootDSE")
            Dim rootSearcher As New DirectorySearcher(RootDSE)
            rootSearcher.PropertiesToLoad.Add("path")
            rootSearcher.Filter = "(samAccountName=" & EscapeLdapFilterValue(UserName) & ")"
            'I choose to search SearchScope.Subtree which will basically save me the need to Concatenate the DefaultNamingConvention.
            'Though it obviously might add a performance hit as it will query the whole 
            'tree...
            rootSearcher.SearchScope = DirectoryServices.SearchScope.Subtree
            Dim rootResults As DirectoryServices.SearchResult = rootSearcher.FindOne

            RootDSE.Close()
            If Not IsNothing(rootResults) Then
                'Here, we get the LDAP path of the current user
                Return rootResults.Path
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' True only when a search under LDAPPath finds an object whose cn or samAccountName equals the
    ''' name. A miss, a bind error or a search error all give False, and createGroups then tries to
    ''' create the group.
    ''' </summary>
    Public Function CheckGroupExistance(ByVal LDAPPath As String, ByVal ObjectName As String) As Boolean
        Try
            Dim parentOU As DirectoryEntry = NewEntry(LDAPPath)
            'Instantiate a new DirectorySearcher with DirectoryEntry
            Dim search As New DirectorySearcher(parentOU)
            search.Filter = String.Format("(|(cn={0})(samAccountName={0}))", EscapeLdapFilterValue(ObjectName))
            search.SearchScope = DirectoryServices.SearchScope.Subtree
            Dim groupResult As DirectoryServices.SearchResult = search.FindOne

            parentOU.Close()

            If Not IsNothing(groupResult) Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function


    'delegates
    Public Sub ADCreateWorker_start(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ADCreateWorker.DoWork
        ' Only actionAborted stops the later steps. An exception from checkGroups or createGroups
        ' is logged, shown and sets e.Cancel, yet the next step still runs. A failure in
        ' createMailAccounts is only logged.
        Try
            checkGroups()
        Catch exx As Exception
            mErrorHandler.appendError(exx, "Error while creating groups")
            MessageBox.Show(exx.ToString)
            e.Cancel = True
        End Try
        If actionAborted = True Then
            RaiseEvent StatusStringChanged("Import aborted")
            e.Cancel = True
            Return
        End If
        Try
            createGroups()
        Catch exx As Exception
            mErrorHandler.appendError(exx, "Error while creating AD Groups")
            MessageBox.Show(exx.ToString)
            e.Cancel = True
        End Try
        If actionAborted = True Then
            RaiseEvent StatusStringChanged("Import aborted")
            e.Cancel = True
            Return
        End If
        Try
            createMailAccounts()
        Catch exx As Exception
            mErrorHandler.appendError(exx, "Error while creating distribution mail accounts")
        End Try
    End Sub

    ''' <summary>
    ''' The status depends only on actionAborted and errorCounter, not on e.Cancelled. So a run
    ''' whose only failures were members (logged, not counted) still ends in "COMPLETED".
    ''' </summary>
    Private Sub ADCreateWorker_finished(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ADCreateWorker.RunWorkerCompleted
        If actionAborted = True Then
            RaiseEvent StatusStringChanged("Group import aborted")
        Else
            If errorCounter > 0 Then
                RaiseEvent StatusStringChanged("Group import errors encountered")
            Else
                RaiseEvent StatusStringChanged("COMPLETED: Group import complete")
                MessageBox.Show("Groups imported")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Receives the percentages that createGroups sends through ReportProgress.
    ''' </summary>
    Private Sub ADCreateWorker_progressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles ADCreateWorker.ProgressChanged
        Try
            ToolStripProgressBar1.Value = e.ProgressPercentage
        Catch ex As Exception
            'Most likely error is invalide value, due to rounding off percentage
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Handles every status change raised anywhere in this class.
    ''' </summary>
    Private Sub statStringChanged(ByVal newStatus As String) Handles Me.StatusStringChanged
        ' The worker raises the event on its own thread: the label is set on the panel's thread.
        If InvokeRequired Then
            Invoke(New StatusStringChangedEventHandler(AddressOf statStringChanged), newStatus)
            Return
        End If
        ToolStripStatusLabel1.Text = newStatus
    End Sub

End Class

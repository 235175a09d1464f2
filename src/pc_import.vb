' Imports the selected rows of an XML user export into Active Directory as new user accounts, and
' can then queue those accounts for Exchange mailboxes. The XML file is read into a DataTable
' named ADResults and shown in the grid. The import button starts a BackgroundWorker whose DoWork
' runs CreateAdAccounts, and runs createMailAccounts only when nothing aborted and no property
' failed. CreateAdAccounts finds the target OU or offers to create it, then for each selected row
' adds a user, writes every column as an attribute, sets a password and enables the account. The
' errorCounter and actionAborted fields are reset at each start and read on completion to pick the
' final status.
Imports System.DirectoryServices
Imports System.ComponentModel

Public Class pc_import
    ''' <summary>
    ''' Shared so the shared SetADProperty can count its failures; btn_import resets it to zero, and
    ''' a non-zero value on completion stops mailbox creation and selects the "errors encountered"
    ''' status.
    ''' </summary>
    Private Shared errorCounter As Integer = 0
    Public Shared mErrorHandler As errorHandler = errorHandler.GetSingleton()
    ''' <summary>
    ''' Created in the constructor. DoWork, ProgressChanged and RunWorkerCompleted are bound through
    ''' Handles on this WithEvents field.
    ''' </summary>
    Private WithEvents ADCreateWorker As BackgroundWorker

    Private Delegate Sub StatusStringChangedEventHandler(ByVal statusLabel As String)
    Private Event StatusStringChanged As StatusStringChangedEventHandler

    ''' <summary>
    ''' Rebuilt empty at each import start. One NewMailAccount is added for each user that reached
    ''' the enable step, and createMailAccounts hands the whole list to CreateMailbox.
    ''' </summary>
    Private myListOfNewMailaccounts As List(Of NewMailAccount)
    ''' <summary>
    ''' Set by CreateAdAccounts or createMailAccounts when they stop early; both DoWork and the
    ''' completion handler check it before errorCounter.
    ''' </summary>
    Private actionAborted As Boolean = False
    ''' <summary>
    ''' Read once per form instance. Load and btn_import only ask for the mailbox storage group when
    ''' this OS name does not contain "2011".
    ''' </summary>
    Private currentOsString As String = My.Computer.Info.OSFullName

    Public Sub New()
        'This call is required by the designer
        InitializeComponent()
        ' ReportProgress throws InvalidOperationException unless WorkerReportsProgress is True, so
        ' this must be set before CreateAdAccounts reports per-user progress.
        Me.ADCreateWorker = New BackgroundWorker()
        With Me.ADCreateWorker
            .WorkerReportsProgress = True
        End With
    End Sub
    Private Sub pc_import_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Populate the LDAP serverpath to prevent human error
        If currentOsString.Contains("2011") = False Then
            Try
                ' Lookup failures are swallowed so the form still opens; the storage group box is
                ' then left for the user to fill in.
                Me.MailboxStorageGroup.Text = getHomeMDB()
            Catch ex As Exception

            End Try
        End If

        Dim serverLdap As String = GetDefaultLDAPPath()
        ' GetDefaultLDAPPath returns an empty string on failure, so the root path box keeps
        ' whatever it already held.
        If (serverLdap.Length > 0) Then
            Me.rootPath.Text = serverLdap
        End If
    End Sub

    Private Sub browse_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles browse_btn.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The path goes into importfile first because readSelectedXml reads the file name from
            ' that box, not from the dialog.
            Me.importfile.Text = OpenFileDialog1.FileName
            Try
                readSelectedXml()
            Catch ex As Exception
                MessageBox.Show("The selected file couldn't be read")
            End Try
        End If
    End Sub

    Private Sub btn_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_import.Click
        ' A click while an import still runs is ignored: it would reset that run's counter and list.
        If Me.ADCreateWorker.IsBusy Then Return
        ' Only selected grid rows are imported, so an empty selection ends here before any state
        ' is reset.
        If Me.importresults.SelectedRows.Count <= 0 Then
            MessageBox.Show("No rows selected to import")
            Return
        End If

        ' The storage group is only required when mailboxes are requested and the OS name lacks
        ' "2011"; the same condition guards the automatic lookup in Load.
        If currentOsString.Contains("2011") = False AndAlso (Me.createMailboxes.Checked And Me.MailboxStorageGroup.TextLength <= 0) Then
            MessageBox.Show("Please provide the mailbox storage group and database for sbs2003 & sbs2008, this info can be found in Exchange Management Console")
            Return
        End If
        ' Per-run state is reset on the UI thread before the worker starts, so the worker and the
        ' completion handler see only this run's counts.
        errorCounter = 0
        Me.myListOfNewMailaccounts = New List(Of NewMailAccount)
        Me.actionAborted = False
        RaiseEvent StatusStringChanged("User import started")
        Me.ToolStripProgressBar1.Value = 0
        ' Lets the status label and the reset progress bar repaint before the long-running worker
        ' begins.
        Application.DoEvents()
        Me.ADCreateWorker.RunWorkerAsync()

    End Sub

    Private Sub selectall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectall.Click
        ' Selecting every row makes the whole loaded file eligible, since the import walks
        ' SelectedRows only.
        For Each row As DataGridViewRow In Me.importresults.Rows
            row.Selected = True
        Next

    End Sub

    Private Sub btn_getLocalPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_getLocalPath.Click
        Dim serverLdap As String = GetDefaultLDAPPath()
        If (serverLdap.Length > 0) Then
            Me.rootPath.Text = serverLdap
        End If
    End Sub

    Private Sub CB_intauth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_intauth.CheckedChanged
        ' The typed credentials only matter when integrated authentication is off, which is the
        ' same condition NewEntry uses to apply them.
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
    ''' Writes one attribute. Nothing or an empty string is skipped, and a value containing ";"
    ''' becomes several values; for example "a;b" on a new attribute is added as the two values "a"
    ''' and "b". Any exception is logged and increments errorCounter instead of propagating, so one
    ''' bad column does not stop the row.
    ''' </summary>
    Public Shared Sub SetADProperty(ByVal de As DirectoryEntry, ByVal pName As String, ByVal pValue As String)
        Try
            If Not pValue Is Nothing Then
                If pValue <> String.Empty Then
                    ' An attribute already present on the entry has its values overwritten by
                    ' index, while an absent one has its values appended.
                    If de.Properties.Contains(pName) Then
                        If pValue.Contains(";") Then
                            Dim objValues As String() = pValue.Split(";"c)
                            For i As Integer = 0 To objValues.GetUpperBound(0)
                                de.Properties(pName)(i) = objValues(i)
                            Next
                        Else
                            de.Properties(pName)(0) = pValue
                        End If
                    Else
                        If pValue.Contains(";") Then
                            Dim objValues As String() = pValue.Split(";"c)
                            de.Properties(pName).AddRange(objValues)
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
    Private Shared Sub SetPassword(ByVal dEntry As System.DirectoryServices.DirectoryEntry, ByVal sPassword As String)
        Try
            ' Invoke passes the arguments as an object array, so the password is wrapped in a
            ' one-element array for the directory "SetPassword" call.
            Dim oPassword As Object() = New Object(0) {}
            oPassword(0) = sPassword
            dEntry.Invoke("SetPassword", oPassword)
            dEntry.CommitChanges()

        Catch ex As Exception
            ' A failed password set is only reported in a message box; the caller goes on to
            ' enable the account.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Shared Sub EnableAccount(ByVal de As DirectoryEntry)
        ' userAccountControl is a bit-flag integer. Each change is committed separately: first bit
        ' &H1 is set, then the value is read back and bit &H2 is cleared.
        Dim val As Integer = CInt(de.Properties("userAccountControl").Value)

        de.Properties("userAccountControl").Value = val Or &H1

        'push the change into active directory.
        de.CommitChanges()

        'Remove the disabled flag so the account is enabled
        Dim val2 As Integer = CInt(de.Properties("userAccountControl").Value)
        de.Properties("userAccountControl").Value = val2 And Not &H2
        de.CommitChanges()

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It resolves the target OU, then processes each selected row on
    ''' its own, so a failure in one row is logged and the loop moves on. The only early exits are a
    ''' missing filter, a declined or failed OU creation, and a failed bind, and each sets
    ''' actionAborted.
    ''' </summary>
    Public Sub CreateAdAccounts()
        'Start creating accounts
        Dim rootPathString As String = Me.rootPath.Text
        Dim orgSearchString As String = Me.searchString.Text

        Dim searchFilter As String = orgSearchString
        If searchFilter.Length <= 0 Then
            MessageBox.Show("No destination OU provided. Please check your Filter String")
            actionAborted = True
            Return
        Else
            ' The OU search matches on the ou attribute value, so a leading "ou=" in any letter
            ' case is stripped; "OU=Sales" becomes "Sales".
            If searchFilter.ToLower.StartsWith("ou=") Then
                searchFilter = searchFilter.Substring(3)
            End If
        End If
        ' Search_OU returns an empty string both when nothing matches and when the search itself
        ' fails, and both cases lead to the create prompt.
        Dim ouLdapPath As String = Search_OU(rootPathString, searchFilter)
        If (ouLdapPath.Length <= 0) Then
            'The ou doesn't exist, create it?
            Dim doCreateOu As MsgBoxResult = MsgBox("The provided OU doesn't exist, do you want to create it now?", MsgBoxStyle.YesNo, "OU not found")
            If doCreateOu = MsgBoxResult.Yes Then
                Try
                    ' Create_OU adds the OU directly under the root path, using the stripped name.
                    Dim ouCreated As Boolean = Create_OU(searchFilter, rootPathString)
                    If ouCreated = False Then
                        MessageBox.Show("Unable to create the OU, please verify your LDAP path")
                        actionAborted = True
                        Return
                    End If
                Catch ex As Exception
                    mErrorHandler.appendError(ex, "Error while trying to create the OU, please verify your LDAP path")
                    MessageBox.Show("Error while trying to create the OU, please verify your LDAP path")
                    actionAborted = True
                    Return
                End Try
            Else
                actionAborted = True
                Return
            End If

        End If

        Dim dsObj As DirectoryEntry
        Dim dsOU As DirectoryEntry
        Dim coll As DirectoryEntries

        Try
            dsObj = NewEntry(rootPathString)
            ' The unstripped filter text is passed here; Search_OU_entry strips the "ou=" prefix
            ' itself. A lookup that finds nothing returns Nothing, and reading Children then
            ' throws into this catch.
            dsOU = Search_OU_entry(rootPathString, orgSearchString)
            coll = dsOU.Children
        Catch ex As Exception
            mErrorHandler.appendError(ex, "Unable to perform ad query, please check filter and connection string")
            MessageBox.Show("Unable to perform ad query, please check filter and connection string" & vbCrLf & "Details : " & ex.ToString)
            actionAborted = True
            Return
        End Try

        Dim columnCount As Integer
        Dim rowCount As Integer

        columnCount = Me.importresults.Columns.Count
        ' The selected count is the denominator for the progress percentage and the "n of m"
        ' status text.
        rowCount = Me.importresults.SelectedRows.Count

        Dim currentUserCounter As Integer = 0
        ' Called once before the loop, and only in the mode where generated passwords are later
        ' appended per user.
        If My.Settings.psw_one = False AndAlso My.Settings.psw_savepasswords = True Then
            Dim psw As New pswClass
            psw.checkPswFile()
            psw = Nothing
        End If
        For Each row As DataGridViewRow In Me.importresults.SelectedRows
            'There is a possibility to fail a single row but to keep on running the loop
            ' only critical errors can exit the entire sub
            Dim currentCnValue As String = String.Empty
            Dim currentUserId As String = String.Empty
            Try
                ' get the cn and userid for later reference
                currentUserCounter += 1
                ' cn, samaccountname, givenname and userprincipalname must be present and
                ' non-empty. Any one missing skips the row with a message, before anything is
                ' written to the directory.
                If row.Cells("cn").Value Is Nothing OrElse row.Cells("cn").Value.ToString.Length <= 0 Then
                    'this is a failure to import because cn is missing
                    MessageBox.Show("Mandatory 'CN' value is missing, skipping this user")
                    Continue For
                End If
                If row.Cells("samaccountname").Value Is Nothing OrElse row.Cells("samaccountname").Value.ToString.Length <= 0 Then
                    'this is a failure to import because samaccountname is missing
                    MessageBox.Show("Mandatory 'sAMAccountName' value is missing, skipping this user")
                    Continue For
                End If
                If row.Cells("givenname").Value Is Nothing OrElse row.Cells("givenname").Value.ToString.Length <= 0 Then
                    'this is a failure to import because givenname is missing
                    MessageBox.Show("Mandatory 'givenName' value is missing, skipping this user")
                    Continue For
                End If
                If row.Cells("userprincipalname").Value Is Nothing OrElse row.Cells("userprincipalname").Value.ToString.Length <= 0 Then
                    'this is a failure to import because userprincipalname is missing
                    MessageBox.Show("Mandatory 'userPrincipalName' value is missing, skipping this user")
                    Continue For
                End If

                currentCnValue = row.Cells("cn").Value.ToString
                currentUserId = row.Cells("samaccountname").Value.ToString
                ' Adds a child of class user named CN=<cn> under the found OU; nothing is written
                ' to the directory until CommitChanges.
                Dim newUser As System.DirectoryServices.DirectoryEntry = coll.Add("CN=" & currentCnValue, "user")
                RaiseEvent StatusStringChanged("Importing user " & currentUserCounter & " of " & rowCount & " : " & currentCnValue)


                Dim cc As Integer
                For cc = 0 To columnCount - 1

                    ' cn is already carried in the child's name, so every other column is written
                    ' as an attribute. Grid cells bound to the DataTable hold DBNull for absent
                    ' values, and its ToString is empty, so SetADProperty skips them.
                    If (importresults.Columns(cc).Name.ToLower <> "cn") Then
                        SetADProperty(newUser, importresults.Columns(cc).Name, row.Cells(cc).Value.ToString)
                    End If

                Next
                Try
                    ' A single commit writes the object and all of its attributes together; if any
                    ' attribute is rejected the whole commit fails and the slower path below runs.
                    newUser.CommitChanges()
                Catch ex As Exception
                    'user is added and can be edited
                    Dim directoryAddUser As DirectoryEntry = coll.Add("CN=" & currentCnValue, "user")
                    mErrorHandler.appendError(ex, "Unable to set properties at once, doing one by one")
                    For i As Integer = 0 To columnCount - 1
                        If importresults.Columns(i).Name.ToLower = "samaccountname" OrElse importresults.Columns(i).Name.ToLower = "givenname" OrElse importresults.Columns(i).Name.ToLower = "userprincipalname" Then
                            SetADProperty(directoryAddUser, importresults.Columns(i).Name, row.Cells(i).Value.ToString)
                        End If
                    Next

                    'commit mandatory
                    directoryAddUser.CommitChanges()

                    For i As Integer = 0 To columnCount - 1
                        'import both mandatory and non mandatory attributes in separate action
                        'this way we only loose a non mandatory attribute if the ad doesn't accept it
                        'if we don't do this scenario we could loose a mandatory attribute because it thinks it's a non-mandatory attribute
                        Dim oldEntry As DirectoryEntry = directoryAddUser
                        ' cn is left out here as well, because it is set through the entry's name
                        ' rather than as an attribute.
                        If Not importresults.Columns(i).Name.ToLower = "samaccountname" AndAlso Not importresults.Columns(i).Name.ToLower = "givenname" AndAlso Not importresults.Columns(i).Name.ToLower = "userprincipalname" AndAlso Not importresults.Columns(i).Name.ToLower = "cn" Then
                            SetADProperty(directoryAddUser, importresults.Columns(i).Name, row.Cells(i).Value.ToString)
                            'commit the change!
                            Try
                                directoryAddUser.CommitChanges()
                            Catch propEx As Exception
                                mErrorHandler.appendError(propEx, "Unable to set property " & importresults.Columns(i).Name & " with value " & row.Cells(i).Value.ToString)
                                directoryAddUser = oldEntry
                                oldEntry.Close()
                            End Try

                        End If
                    Next
                    'commit non mandatory
                    newUser = directoryAddUser
                    directoryAddUser.Close()
                End Try
                'The account is created, enable it
                Dim userPassword As String

                ' With psw_one off, each user gets a generated password between psw_minlength and
                ' psw_maxlength. With psw_one on, every user gets the same psw_password. Generated
                ' passwords are appended to the password file only when psw_savepasswords is True.
                If My.Settings.psw_one = False Then
                    ' The minimum and maximum password lengths come from settings;
                    ' pswClass.Generate receives them as integers.
                    userPassword = pswClass.Generate(Convert.ToInt32(My.Settings.psw_minlength), Convert.ToInt32(My.Settings.psw_maxlength))
                    Select Case My.Settings.psw_savepasswords
                        Case False
                            SetPassword(newUser, userPassword)

                        Case True
                            ' The password is set on the account before it is appended to the
                            ' password file.
                            Dim psw As New pswClass(currentUserId, userPassword)
                            SetPassword(newUser, userPassword)
                            psw.appendUserPassword(currentUserId, userPassword)
                            psw = Nothing

                    End Select

                Else
                    SetPassword(newUser, My.Settings.psw_password)
                End If
                ' Enabling comes after the password is set, and only then is the account queued
                ' for a mailbox.
                EnableAccount(newUser)
                newUser.Close()
                ' The cn value is passed for both constructor arguments.
                Dim tempNewMailAccount As New NewMailAccount(currentCnValue, currentCnValue)
                Me.myListOfNewMailaccounts.Add(tempNewMailAccount)
                ' `/` gives a Double here, so 3 of 4 selected rows reports CInt(0.75 * 100) = 75.
                ' Rows skipped or failed earlier never reach this call, so the bar can finish
                ' below 100.
                Me.ADCreateWorker.ReportProgress(CInt((currentUserCounter / rowCount) * 100))
            Catch ex As Exception
                ' Any failure while building this user is logged and shown, and the loop continues
                ' with the next selected row.
                mErrorHandler.appendError(ex, "Error while creating the ad account (" & currentCnValue & ")")
                MessageBox.Show("Unable to create the ad account: (" & currentCnValue & ")" & vbCrLf & ex.ToString)
            End Try
        Next


        dsObj.Close()
        dsOU.Close()

    End Sub

    Private Sub createMailAccounts()
        ' Mailboxes are created only when the checkbox is set and at least one account was fully
        ' created in this run.
        If Me.createMailboxes.Checked Then
            If Not Me.myListOfNewMailaccounts Is Nothing AndAlso Me.myListOfNewMailaccounts.Count > 0 Then

                Try
                    ' The whole list is passed in one call together with the storage group text,
                    ' so a single exception aborts every mailbox and marks the run aborted.
                    CreateMailbox.EnableMultipleExchangeAccounts(Me.myListOfNewMailaccounts, Me.MailboxStorageGroup.Text)
                Catch ex As Exception
                    Me.actionAborted = True
                    mErrorHandler.appendError(ex, "Error while creating mailboxes")
                    MessageBox.Show("Error while creating mailboxes: " & ex.ToString)
                End Try
            End If
        End If
    End Sub

    Private Sub readSelectedXml()
        ' Also runs when called with an empty path box, so it guards against that and against a
        ' path that no longer exists, before opening the file.
        If Me.importfile.Text = String.Empty OrElse Me.importfile.Text.Length <= 0 Then
            MessageBox.Show("Please select a valid XML file first")
            Return
        End If
        If IO.File.Exists(Me.importfile.Text) = False Then
            MessageBox.Show("The selected file couldn't be found")
            Return
        End If

        Try
            Dim loadedDataTable As New Data.DataTable
            Dim readerSettings As New System.Xml.XmlReaderSettings()
            ' DTDs are rejected and no resolver is set, so the reader fails on a document type
            ' declaration instead of processing it and does not load external resources.
            readerSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
            readerSettings.XmlResolver = Nothing
            Using xmlInput As System.Xml.XmlReader = System.Xml.XmlReader.Create(Me.importfile.Text, readerSettings)
                loadedDataTable.ReadXml(xmlInput)
            End Using

            ' ReadXml takes the table name from the file; only a table named ADResults is
            ' accepted, and anything else disables the import button.
            If loadedDataTable.TableName <> "ADResults" Then
                MessageBox.Show("Invalid scheme name. Please make sure you've selected the export user file")
                loadedDataTable.Dispose()
                Me.btn_import.Enabled = False
            Else
                ' An ADResults file with no rows is still bound to the grid, but the import
                ' button's enabled state is left as it was.
                If loadedDataTable.Rows.Count > 0 Then
                    Me.btn_import.Enabled = True
                End If
                Dim mySource As New BindingSource
                mySource.DataSource = loadedDataTable
                Me.importresults.DataSource = mySource
            End If

        Catch ex As Exception
            mErrorHandler.appendError(ex, "Error while trying to read XML file")
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Escapes the characters that are special inside an LDAP filter value as a backslash plus two
    ''' hex digits, one character at a time, so an escape is never escaped again; "Sales (EU)*"
    ''' becomes "Sales \28EU\29\2a". Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function EscapeLdapFilterValue(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        Dim escaped As New System.Text.StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "\"c
                    escaped.Append("\5c")
                Case "*"c
                    escaped.Append("\2a")
                Case "("c
                    escaped.Append("\28")
                Case ")"c
                    escaped.Append("\29")
                Case ChrW(0)
                    escaped.Append("\00")
                Case Else
                    escaped.Append(ch)
            End Select
        Next
        Return escaped.ToString()
    End Function
    Public Function Search_OU(ByVal LDAPPath As String, ByVal ObjectName As String) As String

        Try
            Dim ouEntry As DirectoryEntry = NewEntry(LDAPPath)
            Dim ouSearch As DirectorySearcher = New DirectorySearcher(ouEntry)


            ' Searches the whole subtree below the root path, so the first OU with this name at
            ' any depth is returned.
            ouSearch.Filter = String.Format("(ou={0})", EscapeLdapFilterValue(ObjectName))

            ouSearch.SearchScope = SearchScope.Subtree

            Dim ouResult As SearchResult = ouSearch.FindOne
            ouEntry.Close()
            ' When nothing matches, FindOne returns Nothing, reading Path throws, and the catch
            ' returns an empty string, which CreateAdAccounts treats as "OU not found".
            Return ouResult.Path
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function Create_OU(ByVal OU As String, ByVal LDAPPath As String) As Boolean
        Try
            Dim Parent As DirectoryEntry = NewEntry(LDAPPath)
            ' The OU is created as a direct child of LDAPPath, binding with the same credentials
            ' as NewEntry.
            Dim Child As DirectoryEntry = Parent.Children.Add(String.Format("ou={0}", OU), "OrganizationalUnit")
            Child.CommitChanges()
            Parent.Close()
            Child.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Search_OU_entry(ByVal LDAPPath As String, ByVal ObjectName As String) As DirectoryEntry
        If ObjectName.ToLower.StartsWith("ou=") Then
            ObjectName = ObjectName.Substring(3)
        End If
        Try
            Dim ouEntry As DirectoryEntry = NewEntry(LDAPPath)
            Dim ouSearch As DirectorySearcher = New DirectorySearcher(ouEntry)


            ouSearch.Filter = String.Format("(ou={0})", EscapeLdapFilterValue(ObjectName))

            ouSearch.SearchScope = SearchScope.Subtree

            ' No match makes FindOne return Nothing, so GetDirectoryEntry throws and the catch
            ' returns Nothing; a match returns an entry bound through the search result.
            Dim ouResult As DirectoryEntry = ouSearch.FindOne.GetDirectoryEntry
            ouEntry.Close()
            If Not IsNothing(ouResult) Then
                Return ouResult
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return Nothing
    End Function

    Public Function GetDefaultLDAPPath() As String
        Try
            ' RootDSE is bound with the current process credentials, not the typed username and
            ' password.
            Dim rootDSE As DirectoryEntry = New DirectoryEntry("LDAP://RootDSE")
            Dim LDAPNamingContext As String = CStr(rootDSE.Properties("DefaultNamingContext").Value)
            rootDSE.Close()
            Return "LDAP://" & LDAPNamingContext
        Catch ex As Exception
            Return ""
        End Try

    End Function
    Public Function GetDefaultLDAPConfigPath() As String
        Try
            Dim rootDSE As DirectoryEntry = New DirectoryEntry("LDAP://RootDSE")
            ' The configuration naming context is the partition that getHomeMDB searches for
            ' mailbox databases.
            Dim LDAPNamingContext As String = CStr(rootDSE.Properties("ConfigurationNamingContext").Value)
            rootDSE.Close()
            Return "LDAP://" & LDAPNamingContext
        Catch ex As Exception
            Return ""
        End Try

    End Function
    Private Function getHomeMDB() As String
        Dim configPath As String = GetDefaultLDAPConfigPath()
        Try
            Dim ouEntry As DirectoryEntry = New DirectoryEntry(configPath)
            Dim ouSearch As DirectorySearcher = New DirectorySearcher(ouEntry)

            ' Takes the first private mailbox database found anywhere in the configuration
            ' partition.
            ouSearch.Filter = "(objectCategory=msExchPrivateMDB)"
            ouSearch.SearchScope = SearchScope.Subtree

            Dim ouResult As SearchResult = ouSearch.FindOne
            ouEntry.Close()
            If Not IsNothing(ouResult) Then
                Dim ouEntryPath As String = ouResult.Properties("distinguishedname")(0).ToString
                ' The distinguished name is split on commas into its RDNs; the first is the
                ' database and the second its parent container.
                Dim ouEntrySplit As String() = ouEntryPath.Split(","c)
                If ouEntrySplit.GetUpperBound(0) > 0 Then
                    Dim outputString As String = String.Empty
                    ' Builds "parent\database" from the two leading cn= parts;
                    ' "CN=DB1,CN=SG1,CN=InformationStore,..." gives "SG1\DB1". A part that does
                    ' not start with cn= is left out.
                    If ouEntrySplit(1).ToLower.StartsWith("cn=") Then
                        outputString &= ouEntrySplit(1).Substring(3) & "\"
                    End If
                    If ouEntrySplit(0).ToLower.StartsWith("cn=") Then
                        outputString &= ouEntrySplit(0).Substring(3)
                    End If
                    Return outputString
                End If
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
        Return String.Empty
    End Function

    Private Sub createMailboxes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles createMailboxes.CheckedChanged
        'enable or disable storagegroup depending on the checkbox
        Me.MailboxStorageGroup.Enabled = Me.createMailboxes.Checked
    End Sub

    Public Sub ADCreateWorker_start(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles ADCreateWorker.DoWork
        ' DoWork runs off the UI thread. Unhandled errors from CreateAdAccounts are logged here
        ' instead of ending the worker with an exception.
        Try
            CreateAdAccounts()
        Catch ex As Exception
            mErrorHandler.appendError(ex, "Error while creating AD Accounts")
            MessageBox.Show(ex.ToString)
            e.Cancel = True
        End Try

        ' Mailboxes are only created after a run with no abort and no failed property; otherwise
        ' the result is marked cancelled and the method stops.
        If actionAborted = True Then
            RaiseEvent StatusStringChanged("Import aborted")
            e.Cancel = True
            Return
        ElseIf errorCounter > 0 Then
            MessageBox.Show("not all values could be entered, see errorlog")
            e.Cancel = True
            Return
        End If
        Try
            createMailAccounts()
        Catch ex As Exception
            mErrorHandler.appendError(ex, "Error while creating mail accounts")
        End Try

    End Sub
    Private Sub ADCreateWorker_finished(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles ADCreateWorker.RunWorkerCompleted
        ' The final status comes from the form fields, not from the event arguments: aborted
        ' first, then property errors, and only a clean run shows the "Users imported" message.
        If Me.actionAborted Then
            RaiseEvent StatusStringChanged("User import aborted")
        ElseIf errorCounter > 0 Then
            RaiseEvent StatusStringChanged("User import errors encountered")
        Else
            RaiseEvent StatusStringChanged("User import complete")
            MessageBox.Show("Users imported")
        End If
    End Sub
    Private Sub ADCreateWorker_progressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles ADCreateWorker.ProgressChanged
        Try
            ' ProgressChanged is raised on the thread that started the worker. An out-of-range
            ' percentage would throw when assigned to the bar, and it is ignored here.
            Me.ToolStripProgressBar1.Value = e.ProgressPercentage
        Catch ex As Exception
            'do nothing
        End Try

    End Sub
    Private Sub statStringChanged(ByVal newStatus As String) Handles Me.StatusStringChanged
        ' The worker raises the event on its own thread: the label is set on the panel's thread.
        If Me.InvokeRequired Then
            ' Invoke waits until the label is set on the UI thread, then the handler runs again
            ' there, where InvokeRequired is False.
            Me.Invoke(New StatusStringChangedEventHandler(AddressOf statStringChanged), newStatus)
            Return
        End If
        Me.ToolStripStatusLabel1.Text = newStatus
    End Sub

End Class

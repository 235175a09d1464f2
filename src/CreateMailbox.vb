Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports Microsoft.Win32

''' <summary>
''' Runs Exchange cmdlets in a local PowerShell runspace that has the Exchange management snap-in
''' loaded.
''' </summary>
Public Class CreateMailbox

    Public Shared mErrorHandler As errorHandler = errorHandler.GetSingleton()

    ' Escapes a value for use inside a single-quoted PowerShell string
    Private Shared Function QuotePs(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        ' Doubling a quote is how a single-quoted PowerShell string holds a literal one. The curly
        ' single-quote variants are doubled too, because PowerShell also treats them as single
        ' quotes. For example, O'Brien becomes O''Brien. Nothing is returned unchanged.
        Return value.Replace("'", "''").Replace(ChrW(&H2018), ChrW(&H2018) & ChrW(&H2018)).Replace(ChrW(&H2019), ChrW(&H2019) & ChrW(&H2019)).Replace(ChrW(&H201A), ChrW(&H201A) & ChrW(&H201A)).Replace(ChrW(&H201B), ChrW(&H201B) & ChrW(&H201B))
    End Function

    ''' <summary>
    ''' Values are passed as named parameters on a Command object, so they are bound as arguments
    ''' and not parsed as script text, and no quoting is needed here.
    ''' </summary>
    Public Shared Sub EnableExchangeAccount(ByVal wIdentity As String, ByVal wAlias As String, ByVal wDatabase As String)
        Dim results As ICollection(Of PSObject) = Nothing

        ' empty commandline object
        Dim commandline As Command

        ' create empty configuration
        ' and open a space instance through it
        Dim config As RunspaceConfiguration = RunspaceConfiguration.Create()

        ' import snap-in for all commandlets inside
        Dim consoleInfo As PSSnapInInfo = Nothing
        Dim consoleError As PSSnapInException = Nothing

        consoleInfo = config.AddPSSnapIn("Microsoft.Exchange.Management.PowerShell.Admin", _
                  consoleError)

        ' create space and open it; both are closed when the call ends, also when Invoke throws
        Using rSpace As Runspace = RunspaceFactory.CreateRunspace(config)
            rSpace.Open()

            Using pline As Pipeline = rSpace.CreatePipeline()

                ' construct command
                commandline = New Command("Enable-Mailbox")
                commandline.Parameters.Add("Identity", wIdentity)
                commandline.Parameters.Add("Alias", wAlias)
                commandline.Parameters.Add("Database", wDatabase)
                pline.Commands.Add(commandline)

                results = pline.Invoke()

                ' A cmdlet that fails writes an error record instead of throwing: each is logged
                ' and the box reports them.
                Dim pipelineErrors As ICollection(Of Object) = pline.Error.ReadToEnd
                For Each pipelineobject As Object In pipelineErrors
                    mErrorHandler.appendError(Nothing, "Pipeline error : " & pipelineobject.ToString())
                Next
                If pipelineErrors.Count > 0 Then
                    MessageBox.Show("One or more errors occured while mail enabling the user(s), please see errorlog for details")
                End If
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Builds one script with a semicolon-separated Enable-Mailbox call per account and runs it
    ''' with a single Invoke. Errors the cmdlets write are read from pline.Error afterward. An empty
    ''' list gives an empty script.
    ''' </summary>
    Public Shared Sub EnableMultipleExchangeAccounts(ByVal wMailAccounts As List(Of NewMailAccount), Optional ByVal wDatabase As String = "")
        Dim results As ICollection(Of PSObject) = Nothing

        ' create empty configuration
        ' and open a space instance through it
        Dim config As RunspaceConfiguration = RunspaceConfiguration.Create()

        ' import snap-in for all commandlets inside
        Dim consoleInfo As PSSnapInInfo = Nothing
        Dim consoleError As PSSnapInException = Nothing

        Dim OSName As String = My.Computer.Info.OSFullName()
        ' The snap-in name is chosen by a substring of the OS name; any other OS loads the Admin
        ' snap-in.
        If OSName.Contains("2011") Then
            consoleInfo = config.AddPSSnapIn("Microsoft.Exchange.Management.PowerShell.E2010", consoleError)
        Else
            consoleInfo = config.AddPSSnapIn("Microsoft.Exchange.Management.PowerShell.Admin", consoleError)
        End If

        ' create space and open it; both are closed when the call ends, also when Invoke throws
        Using rSpace As Runspace = RunspaceFactory.CreateRunspace(config)
            rSpace.Open()

            Using pline As Pipeline = rSpace.CreatePipeline()

                ' construct command
                Dim cmdScript As String = ""
                For Each wMA As NewMailAccount In wMailAccounts


                    ' An empty wDatabase, which is the default, leaves -Database off the command.
                    If wDatabase.Length > 0 Then
                        ' Each value goes inside single quotes after QuotePs, so an apostrophe in a name
                        ' cannot end the string early. For example, alias o'neil is written as 'o''neil'.
                        cmdScript = cmdScript + "Enable-Mailbox -Identity '" + QuotePs(wMA.MyIdentity) + "' -Alias '" + QuotePs(wMA.MyAlias) + "' -Database '" + QuotePs(wDatabase) + "'; "
                    Else
                        cmdScript = cmdScript + "Enable-Mailbox -Identity '" + QuotePs(wMA.MyIdentity) + "' -Alias '" + QuotePs(wMA.MyAlias) + "'; "
                    End If

                Next

                '## Execute the command
                pline.Commands.AddScript(cmdScript)

                results = pline.Invoke()

                Dim pipelineobject As Object
                Dim pipelineerrorCount As Integer
                ' Errors are read only after Invoke returns. Each one is logged, and one message box
                ' covers all of them.
                If Not pline.Error Is Nothing Then
                    pipelineerrorCount = 0
                    For Each pipelineobject In pline.Error.ReadToEnd
                        pipelineerrorCount += 1
                        mErrorHandler.appendError(Nothing, "Pipeline error : " & pipelineobject.ToString())
                    Next
                    If pipelineerrorCount > 0 Then
                        MessageBox.Show("One or more errors occured while mail enabling the user(s), please see errorlog for details")
                    End If
                End If
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Same pattern as EnableMultipleExchangeAccounts, but it runs Enable-DistributionGroup for
    ''' each entry and takes no database.
    ''' </summary>
    Public Shared Sub EnableMultipleExchangeDistriGroups(ByVal wMailAccounts As List(Of NewMailAccount))
        Dim results As ICollection(Of PSObject) = Nothing

        ' create empty configuration
        ' and open a space instance through it
        Dim config As RunspaceConfiguration = RunspaceConfiguration.Create()

        ' import snap-in for all commandlets inside
        Dim consoleInfo As PSSnapInInfo = Nothing
        Dim consoleError As PSSnapInException = Nothing

        Dim OSName As String = My.Computer.Info.OSFullName()
        If OSName.Contains("2011") Then
            consoleInfo = config.AddPSSnapIn("Microsoft.Exchange.Management.PowerShell.E2010", consoleError)
        Else
            consoleInfo = config.AddPSSnapIn("Microsoft.Exchange.Management.PowerShell.Admin", consoleError)
        End If

        ' create space and open it; both are closed when the call ends, also when Invoke throws
        Using rSpace As Runspace = RunspaceFactory.CreateRunspace(config)
            rSpace.Open()

            Using pline As Pipeline = rSpace.CreatePipeline()

                ' construct command
                Dim cmdScript As String = ""
                For Each wMA As NewMailAccount In wMailAccounts

                    cmdScript = cmdScript + "Enable-DistributionGroup -Identity '" + QuotePs(wMA.MyIdentity) + "' -Alias '" + QuotePs(wMA.MyAlias) + "'; "

                Next

                '## Execute the command
                pline.Commands.AddScript(cmdScript)

                results = pline.Invoke()

                Dim pipelineobject As Object
                Dim pipelineerrorCount As Integer
                If Not pline.Error Is Nothing Then
                    pipelineerrorCount = 0
                    For Each pipelineobject In pline.Error.ReadToEnd
                        pipelineerrorCount += 1
                        mErrorHandler.appendError(Nothing, "Pipeline error : " & pipelineobject.ToString())
                    Next
                    If pipelineerrorCount > 0 Then
                        MessageBox.Show("One or more errors occured while mail enabling the group(s), please see errorlog for details")
                    End If
                End If
            End Using
        End Using
    End Sub

End Class

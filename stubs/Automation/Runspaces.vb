' Stand-in for Exchange's management shell (Windows PowerShell with the Exchange snap-in): the
' hosting members that CreateMailbox.vb calls. It knows two cmdlets, Enable-Mailbox and
' Enable-DistributionGroup, and only once an Exchange snap-in was added. Instead of changing a
' mail server it writes each cmdlet that runs, with its parameters, as one line of the journal
' exchange_journal.txt beside this assembly; what it cannot run becomes an error record.
Imports System.IO
Imports System.Text

Namespace System.Management.Automation.Runspaces

    Public Class RunspaceConfiguration
        Friend ReadOnly SnapIns As New List(Of String)

        Public Shared Function Create() As RunspaceConfiguration
            Return New RunspaceConfiguration()
        End Function

        Public Function AddPSSnapIn(ByVal name As String, ByRef warning As PSSnapInException) As PSSnapInInfo
            warning = Nothing
            SnapIns.Add(name)
            Return New PSSnapInInfo()
        End Function
    End Class

    Public NotInheritable Class RunspaceFactory
        Public Shared Function CreateRunspace(ByVal configuration As RunspaceConfiguration) As Runspace
            Return New Runspace(configuration)
        End Function
    End Class

    Public Class Runspace
        Implements IDisposable
        Friend ReadOnly Configuration As RunspaceConfiguration
        Friend Opened As Boolean

        Friend Sub New(ByVal configuration As RunspaceConfiguration)
            Me.Configuration = configuration
        End Sub

        Public Sub Open()
            Opened = True
        End Sub

        Public Function CreatePipeline() As Pipeline
            Return New Pipeline(Me)
        End Function

        ''' <summary>Closes the runspace: its pipelines no longer run.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Opened = False
        End Sub
    End Class

    Public Class Command
        Friend ReadOnly Text As String
        Friend ReadOnly IsScript As Boolean
        Public ReadOnly Property Parameters As New CommandParameterCollection

        Public Sub New(ByVal command As String)
            Me.New(command, False)
        End Sub

        Public Sub New(ByVal command As String, ByVal isScript As Boolean)
            Text = command
            Me.IsScript = isScript
        End Sub
    End Class

    Public Class CommandParameterCollection
        Inherits List(Of KeyValuePair(Of String, Object))

        Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
            Add(New KeyValuePair(Of String, Object)(name, value))
        End Sub
    End Class

    Public Class CommandCollection
        Inherits List(Of Command)

        Public Sub AddScript(ByVal scriptContents As String)
            Add(New Command(scriptContents, True))
        End Sub
    End Class

    Public Class PipelineReader(Of T)
        Friend ReadOnly Items As New Collection(Of T)

        ''' <summary>Returns every record not read yet.</summary>
        Public Function ReadToEnd() As Collection(Of T)
            Dim all As New Collection(Of T)(New List(Of T)(Items))
            Items.Clear()
            Return all
        End Function
    End Class

    Public Class Pipeline
        Implements IDisposable
        Private ReadOnly m_Runspace As Runspace
        Public ReadOnly Property Commands As New CommandCollection
        Public ReadOnly Property [Error] As New PipelineReader(Of Object)

        Friend Sub New(ByVal runspace As Runspace)
            m_Runspace = runspace
        End Sub

        ''' <summary>
        ''' Runs each command in turn: a Command with its parameters, or script text of statements
        ''' that ';' separates. A statement that fails adds an error record and the rest still run.
        ''' </summary>
        Public Function Invoke() As Collection(Of PSObject)
            If Not m_Runspace.Opened Then
                Throw New InvalidOperationException("The runspace is not open.")
            End If
            Dim output As New Collection(Of PSObject)
            For Each cmd As Command In Commands
                If cmd.IsScript Then
                    For Each words As List(Of String) In ScriptText.Statements(cmd.Text)
                        RunCmdlet(words(0), ScriptText.Parameters(words), output)
                    Next
                Else
                    RunCmdlet(cmd.Text, cmd.Parameters, output)
                End If
            Next
            Return output
        End Function

        ''' <summary>Holds nothing that needs releasing here.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Sub RunCmdlet(ByVal name As String, ByVal parameters As List(Of KeyValuePair(Of String, Object)), ByVal output As Collection(Of PSObject))
            Dim exchangeLoaded As Boolean = m_Runspace.Configuration.SnapIns.Exists(Function(s) s.StartsWith("Microsoft.Exchange.Management.PowerShell.", StringComparison.OrdinalIgnoreCase))
            Dim known As Boolean = String.Equals(name, "Enable-Mailbox", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(name, "Enable-DistributionGroup", StringComparison.OrdinalIgnoreCase)
            If Not known OrElse Not exchangeLoaded Then
                [Error].Items.Add("The term '" & name & "' is not recognized as the name of a cmdlet.")
                Return
            End If
            Dim line As New StringBuilder(name)
            Dim hasIdentity As Boolean = False
            For Each p As KeyValuePair(Of String, Object) In parameters
                line.Append(vbTab).Append(p.Key).Append("=").Append(p.Value)
                hasIdentity = hasIdentity OrElse (String.Equals(p.Key, "Identity", StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(CStr(p.Value)))
            Next
            If Not hasIdentity Then
                [Error].Items.Add(name & ": cannot process argument, the parameter 'Identity' is missing.")
                Return
            End If
            Dim journal As String = Path.Combine(Path.GetDirectoryName(GetType(Pipeline).Assembly.Location), "exchange_journal.txt")
            File.AppendAllText(journal, line.ToString() & Environment.NewLine)
            output.Add(New PSObject())
        End Sub
    End Class

    ''' <summary>Reads the script text that CreateMailbox builds.</summary>
    Friend Module ScriptText
        ' The straight single quote and the curly ones, which PowerShell takes as single quotes too.
        Private ReadOnly Quotes As String = "'" & ChrW(&H2018) & ChrW(&H2019) & ChrW(&H201A) & ChrW(&H201B)

        ''' <summary>
        ''' Splits the text into statements at each ';' outside quotes, and each statement into
        ''' words at white space. A quoted word keeps its spaces and ';', and two quotes inside it
        ''' stand for one.
        ''' </summary>
        Friend Function Statements(ByVal script As String) As List(Of List(Of String))
            Dim result As New List(Of List(Of String))
            Dim words As New List(Of String)
            Dim word As New StringBuilder
            Dim inWord As Boolean = False
            Dim i As Integer = 0
            Do While i <= script.Length
                Dim c As Char = If(i < script.Length, script(i), ";"c)
                If Quotes.IndexOf(c) >= 0 Then
                    inWord = True
                    i += 1
                    Do While i < script.Length
                        If Quotes.IndexOf(script(i)) >= 0 Then
                            If i + 1 < script.Length AndAlso Quotes.IndexOf(script(i + 1)) >= 0 Then
                                word.Append(script(i + 1))
                                i += 2
                                Continue Do
                            End If
                            Exit Do
                        End If
                        word.Append(script(i))
                        i += 1
                    Loop
                ElseIf c = ";"c OrElse Char.IsWhiteSpace(c) Then
                    If inWord Then
                        words.Add(word.ToString())
                        word.Clear()
                        inWord = False
                    End If
                    If c = ";"c AndAlso words.Count > 0 Then
                        result.Add(words)
                        words = New List(Of String)
                    End If
                Else
                    word.Append(c)
                    inWord = True
                End If
                i += 1
            Loop
            Return result
        End Function

        ''' <summary>Pairs each "-Name" word after the cmdlet with the word that follows it.</summary>
        Friend Function Parameters(ByVal words As List(Of String)) As List(Of KeyValuePair(Of String, Object))
            Dim result As New List(Of KeyValuePair(Of String, Object))
            Dim i As Integer = 1
            Do While i < words.Count
                Dim name As String = words(i).TrimStart("-"c)
                Dim value As Object = True
                If i + 1 < words.Count AndAlso Not words(i + 1).StartsWith("-") Then
                    value = words(i + 1)
                    i += 1
                End If
                result.Add(New KeyValuePair(Of String, Object)(name, value))
                i += 1
            Loop
            Return result
        End Function
    End Module

End Namespace

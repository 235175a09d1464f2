Public Class errorHandler

    ' Ensure that only a single instance will ever be 
    ' available product-wide. Do not make this public!
    Private Shared _thisInstance As errorHandler
    Private m_errorLogLocation As String
    Private m_applicFolder As String
    Private Shared PadLock As New Object()
    'Protect Constructor: Not accesible thru 'New'
    'keeping only one instance of errorHandler
    Protected Sub New()
        m_errorLogLocation = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Logfiles\error_log.txt"
        m_applicFolder = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) + "\Logfiles"
        checkErrorFile()
    End Sub

    ' Gain access to the only instance of errorHandler
    Public Shared Function GetSingleton() As errorHandler
        SyncLock (PadLock)
            If _thisInstance Is Nothing Then
                _thisInstance = New errorHandler()
            End If
            Return _thisInstance
        End SyncLock
    End Function

    Private Sub checkErrorFile()
        If IO.File.Exists(m_errorLogLocation) = False Then
            If IO.Directory.Exists(m_applicFolder) = False Then
                Try
                    IO.Directory.CreateDirectory(m_applicFolder)
                Catch ex As Exception
                    'nothing need to be done
                End Try
            End If

            Try
                IO.File.Create(m_applicFolder & "\error_log.txt").Close()
            Catch ex As Exception
                'nothing need to be done
            End Try
        End If
    End Sub

    'write in the error
    Public Sub appendError(ByVal whichError As Exception, Optional ByVal additionalInfo As String = "")
        ' The user and group searches can fail at once: one writer at a time keeps the second
        ' from failing on the file that the first holds open.
        SyncLock PadLock
            checkAndCopyLogsize()
            Dim t1 As DateTime = Now
            'make sure that the file is not in use already
            Do While FileInUse(m_errorLogLocation) = True
                If Now.AddSeconds(-30) >= t1 Then
                    'stop waiting for the release of the file after 30 seconds
                    Exit Do
                End If
            Loop

            Dim errorLogFile As IO.StreamWriter
            errorLogFile = IO.File.AppendText(m_errorLogLocation)
            errorLogFile.Write(Now.ToLongDateString & " " & Now.ToShortTimeString & vbCrLf)

            'write that we have run into an error
            If whichError IsNot Nothing Then
                errorLogFile.WriteLine(whichError.Message & vbCrLf)
                errorLogFile.WriteLine("Source: ")
                errorLogFile.WriteLine(whichError.StackTrace & vbCrLf)
            End If

            If additionalInfo.Length > 0 Then
                errorLogFile.WriteLine("Extra info: ")
                errorLogFile.WriteLine(additionalInfo & vbCrLf)
            End If

            errorLogFile.WriteLine("___________________________" & vbCrLf)
            errorLogFile.Close()
        End SyncLock
    End Sub

#Region "checkLogFileSize"
    'function get the size of the existing log file
    Private Function GetFileSize(ByVal MyFilePath As String) As Long
        Dim MyFileInfo As System.IO.FileInfo
        MyFileInfo = New System.IO.FileInfo(MyFilePath)
        'Returns file length in bytes.
        Try
            GetFileSize = MyFileInfo.Length
        Catch ex As Exception
            GetFileSize = 0
        End Try
    End Function

    'call this function before each logwriting
    'if the log file is bigger than 10K the rename it and create a new one
    Private Sub checkAndCopyLogsize()
        'if the log file is under 10KB don't bother - just leave it there
        If GetFileSize(m_errorLogLocation) <= 10240 Then Exit Sub
        'the size of the logfile is over 10 KB
        'so - create the error directory - if it doesn't exists
        If checkErrorLogLocation() = False Then
            'if no such dir could be created then don't do anything
            'just let the log file grow for now
            Exit Sub
        End If

        'if the dir has been created - copy the logfile to the logs dir and rename it
        Dim newFileName As String
        newFileName = checkDateErrorFile()

        Try
            'if needed the dir was created also if a name for a new log file is obtained
            'now just move (rename) the log file
            IO.File.Move(m_errorLogLocation, newFileName)
        Catch ex As Exception
            'nothing to do
        End Try

        checkErrorFile()
    End Sub

    Private Function checkErrorLogLocation() As Boolean
        If IO.Directory.Exists(m_applicFolder & "\errorlogs") = False Then
            Try
                IO.Directory.CreateDirectory(m_applicFolder & "\errorlogs")
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function

    Private Function checkDateErrorFile() As String
        If IO.File.Exists(m_applicFolder & "\errorlogs\errorlog_" & Now.Date.ToLongDateString & ".txt") = False Then
            Return m_applicFolder & "\errorlogs\errorlog_" & Now.Date.ToLongDateString & ".txt"
        End If

        'file exists - create a new one
        Dim i As Integer = 1
        Dim foundFree As Boolean = False
        Dim result As String = ""

        Do While foundFree = False
            If IO.File.Exists(m_applicFolder & "\errorlogs\errorlog_" & Now.Date.ToLongDateString & "_" & i & ".txt") = False Then
                result = m_applicFolder & "\errorlogs\errorlog_" & Now.Date.ToLongDateString & "_" & i & ".txt"
                foundFree = True
                Exit Do
            End If
            i += 1
        Loop

        checkDateErrorFile = result
    End Function

    Private Sub checkErrorFileExistance(ByVal fileName As String)
        If IO.File.Exists(fileName) = False Then
            Try
                IO.File.Create(fileName).Close()
            Catch ex As Exception
                'do nothing
            End Try
        End If
    End Sub
#End Region

#Region "check file exists"
    Function FileInUse(ByVal sFile As String) As Boolean
        If System.IO.File.Exists(sFile) Then
            Try
                Dim FileNumber As Short = FreeFile()
                FileOpen(FileNumber, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(FileNumber)
            Catch
                Return True
            End Try
        End If
    End Function
#End Region
End Class

' Runs directory searches under a root path and hands each hit to listeners through events instead
' of returning a list. Callers set RootPath, the filter, PageSize and, unless
' IntegratedAuthentication is on, UserID and Password before calling StartSearch or searchGroups.
' Both methods build a DirectoryEntry and a DirectorySearcher from those properties, raise one
' event per result, and then raise a completion event with the count. A failed FindAll is logged
' through the shared error handler and shown in a message box, and the method returns without a
' completion event.
Imports System.DirectoryServices

Public Class BackGroundSearch

    ''' <summary>
    ''' Only StartSearch searches with this filter; searchGroups uses its own fixed filter and cites
    ''' this value only in its error text.
    ''' </summary>
    Private m_FilterString As String
    ''' <summary>
    ''' A non-zero value makes DirectorySearcher fetch results in pages of this size; zero turns
    ''' paging off.
    ''' </summary>
    Private m_PageSize As Integer
    Private m_RootPath As String
    Private m_PropertiesToLoad() As String
    ''' <summary>
    ''' When False, UserID and Password are set on the entry; when True, the entry keeps the
    ''' process's own credentials.
    ''' </summary>
    Private m_IntegratedAuthentication As Boolean
    Private m_UserID As String
    Private m_Password As String
    ''' <summary>
    ''' Shared by every instance, so errors from all searches go to one handler.
    ''' </summary>
    Public Shared mErrorHandler As errorHandler = errorHandler.GetSingleton()

    Public Property IntegratedAuthentication() As Boolean
        Get
            Return m_IntegratedAuthentication
        End Get
        Set(ByVal value As Boolean)
            m_IntegratedAuthentication = value
        End Set
    End Property

    Public Property UserID() As String
        Get
            Return m_UserID
        End Get
        Set(ByVal value As String)
            m_UserID = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal value As String)
            m_Password = value
        End Set
    End Property

    Public Property PropertiesToLoad() As String()
        Get
            Return m_PropertiesToLoad
        End Get
        Set(ByVal value As String())
            m_PropertiesToLoad = value
        End Set
    End Property

    Public Property FilterString() As String
        Get
            Return m_FilterString
        End Get
        Set(ByVal Value As String)
            m_FilterString = Value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return m_PageSize
        End Get
        Set(ByVal Value As Integer)
            m_PageSize = Value
        End Set
    End Property

    Public Property RootPath() As String
        Get
            Return m_RootPath
        End Get
        Set(ByVal Value As String)
            m_RootPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Every event is raised synchronously on the caller's thread, so a slow handler holds up the
    ''' loop that raises it.
    ''' </summary>
    Public Event ResultFound(ByVal result As SearchResult)
    Public Event SearchCompleted(ByVal entriesFound As Integer)
    Public Event TotalResultsFound(ByVal totalEntries As Integer)
    Public Event GroupResultFound(ByVal result As SearchResult)
    Public Event GroupSearchCompleted(ByVal entriesFound As Integer)

    Public Sub StartSearch()
        Try
            ' The entry binds to the server lazily, so a bad path or bad credentials first fail at
            ' FindAll below.
            Dim de As New DirectoryEntry(RootPath)
            If Not IntegratedAuthentication Then
                de.Username = UserID
                de.Password = Password
            End If
            Dim dSearch As New DirectorySearcher(de)
            dSearch.PageSize = PageSize
            ' The server stops working on the query after ten minutes.
            dSearch.ServerTimeLimit = New TimeSpan(0, 10, 0)
            dSearch.Filter = FilterString
            Dim results As SearchResultCollection
            Try
                results = dSearch.FindAll()
            Catch ex As Exception
                mErrorHandler.appendError(ex, "Unable to connect to domaincontroller: " & RootPath & " , filter = " & FilterString)
                MessageBox.Show("Unable to connect to domaincontroller : " & vbCrLf & ex.Message)
                dSearch.Dispose()
                Exit Sub
            End Try
            Dim result As SearchResult
            Dim returnCount As Integer = 0
            ' Raised before the first ResultFound, so listeners know the total before any items
            ' arrive.
            RaiseEvent TotalResultsFound(results.Count)
            For Each result In results
                RaiseEvent ResultFound(result)
                ' Three hits give three ResultFound events and then SearchCompleted(3).
                returnCount += 1
            Next
            ' Every entry was handed on: release the results and the connection.
            results.Dispose()
            dSearch.Dispose()
            de.Dispose()
            RaiseEvent SearchCompleted(returnCount)
        Catch ex As Exception
            ' Exceptions from event handlers or from enumeration reach the caller, and no
            ' completion event is raised.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Follows the StartSearch flow, but it has no total event and reports through GroupResultFound
    ''' and GroupSearchCompleted.
    ''' </summary>
    Public Sub searchGroups()
        Try
            Dim de As New DirectoryEntry(RootPath)
            If Not IntegratedAuthentication Then
                de.Username = UserID
                de.Password = Password
            End If
            Dim dSearch As New DirectorySearcher(de)
            dSearch.PageSize = PageSize
            dSearch.ServerTimeLimit = New TimeSpan(0, 10, 0)
            ' This fixed filter returns every group object under RootPath, whatever FilterString
            ' holds.
            dSearch.Filter = "(objectClass=group)"
            Dim results As SearchResultCollection
            Try
                results = dSearch.FindAll()
            Catch ex As Exception
                mErrorHandler.appendError(ex, "Unable to connect to domaincontroller: " & RootPath & " , filter = " & FilterString)
                MessageBox.Show("Unable to connect to domaincontroller : " & vbCrLf & ex.Message)
                dSearch.Dispose()
                Exit Sub
            End Try
            Dim result As SearchResult
            Dim returnCount As Integer = 0
            For Each result In results
                RaiseEvent GroupResultFound(result)
                returnCount += 1
            Next
            results.Dispose()
            dSearch.Dispose()
            de.Dispose()
            ' The count is the number of GroupResultFound events raised.
            RaiseEvent GroupSearchCompleted(returnCount)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class

''' <summary>
''' Holds an identity string and an alias string that the constructor sets once, after which they
''' can only be read.
''' </summary>
Public Class NewMailAccount
    Private m_MyIdentity As String
    Private m_MyAlias As String
    ''' <summary>
    ''' Both arguments are stored without checks, so Nothing or empty strings reach the properties
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal wIdentity As String, ByVal wAlias As String)
        m_MyIdentity = wIdentity
        m_MyAlias = wAlias
    End Sub

    Public ReadOnly Property MyIdentity As String
        Get
            Return m_MyIdentity
        End Get
    End Property

    Public ReadOnly Property MyAlias As String
        Get
            Return m_MyAlias
        End Get
    End Property
End Class

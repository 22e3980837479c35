''' <summary>
''' Keeps the service user name, password, product id and user id in shared properties, so the whole
''' process reads and writes one set of values rather than per-instance copies.
''' </summary>
<Serializable()> _
Public Class WebeHelp

    ''' <summary>
    ''' Shared fields are not written by serialization, so marking the class Serializable does not
    ''' carry these values along with an instance.
    ''' </summary>
    Private Shared _UName As String = "YOUR_SERVICE_USERNAME"
    Private Shared _pwd As String = "YOUR_SERVICE_PASSWORD"
    ''' <summary>
    ''' The product id and user id both start empty until something assigns them.
    ''' </summary>
    Private Shared _ProdId As String = ""
    Private Shared _UserId As String = ""
    Public Shared Property UserName() As String
        Get
            Return _UName
        End Get
        Set(ByVal value As String)
            _UName = value
        End Set
    End Property

    Public Shared Property Password() As String
        Get
            Return _pwd
        End Get
        Set(ByVal value As String)
            _pwd = value
        End Set
    End Property
    Public Shared Property ProductId() As String
        Get
            Return _ProdId
        End Get
        Set(ByVal value As String)
            _ProdId = value
        End Set
    End Property
    Public Shared Property UserId() As String
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property
End Class

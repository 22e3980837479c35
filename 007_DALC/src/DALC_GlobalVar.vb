''' <summary>
''' Keeps the backend choice in a Shared field, so every reader of ConnectionType sees the same
''' value, and offers instance methods to set it from a mode string and to test connections.
''' SetConnectionType trims and upper-cases its input, so " multiUser " selects MySQL and
''' "SINGLEUSER" selects Access. Any other text returns False and leaves the choice unchanged.
''' </summary>
<Serializable()> _
Public Class DALC_GlobalVar
    Inherits marshalbyrefobject

    ''' <summary>
    ''' Declared without a type, so it holds an Object. Before any assignment it is Nothing, which
    ''' ConnectionType converts to 0, meaning MSAccess.
    ''' </summary>
    Private Shared PVT_connectionType

    ''' <summary>The values of ConnectionType: 0 = Access (Jet, OleDb), 1 = MySQL.</summary>
    Public Enum ConType
        MSAccess = 0
        MySQL = 1
    End Enum

    Public Shared Property ConnectionType() As Integer
        Get
            Return PVT_connectionType
        End Get
        Set(ByVal value As Integer)
            PVT_connectionType = value
        End Set
    End Property

    Public Function SetConnectionType(ByVal Type As String) As Boolean
        Dim Klass = Me.GetType
        If Type.Trim.ToUpper = "MULTIUSER".Trim Then
            PVT_connectionType = 1
            ConnectionType = ConType.MySQL
            Return True
        ElseIf Type.Trim.ToUpper = "SINGLEUSER".Trim Then
            PVT_connectionType = 0
            ConnectionType = ConType.MSAccess
            Return True
        End If
        Return False
    End Function

    Public Function GetConnetion() As Integer
        GetConnetion = ConnectionType
    End Function

    ''' <summary>
    ''' Routes by dbname, not by ConnectionType: only "TDSMain" reaches the MySQL check, so
    ''' "TDSMain.mdb" goes to Access.
    ''' </summary>
    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        Dim result As Boolean = True
        Dim objacc As New DBTransactionAccess
        Dim mysql As New DBTransactionMySQL
        If dbname.Trim.ToUpper = "TDSMain".ToUpper Then
            result = mysql.CheckConnectionMain(servername, dbname)
        Else
            result = objacc.CheckConnectionMain(servername, dbname)
        End If
        Return result
    End Function

    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        Dim result As Boolean = True
        Dim objacc As New DBTransactionAccess
        Dim mysql As New DBTransactionMySQL
        If ConnectionType = ConType.MySQL Then
            result = mysql.CheckConnectionComp(TDSID, FYear)
        Else
            result = objacc.CheckConnectionComp(TDSID, FYear)
        End If

        Return result
    End Function

End Class

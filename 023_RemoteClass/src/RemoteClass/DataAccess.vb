' Every function is a single step: GetSQLText turns command text and a CommandType into a
' DataRequest, and ExecSQL, ExecuteScalar and CreateTable pass that request and a database name to
' the DBTransactions object the caller supplies. No connection is opened or kept here; trans owns
' it, and the ShowErrMsg flag is handed on so trans decides how errors are reported. The two Check
' functions only register a connection through trans. DBMngr.Instance gives the same request
' building through an object.
Namespace RemoteClass
    ''' <summary>
    ''' The calls through which Database_Setup and Organization_DALC reach DBService: requests are made
    ''' here and run on the DBTransactions object and the database name they are given.
    ''' </summary>
    Public Module DataAccess

        Public Function GetDataRequestObject() As DBService.DataRequest
            Return New DBService.DataRequest
        End Function

        ''' <summary>
        ''' The request is built by DBService.dbetDataReq; Type tells it whether CommandText is SQL
        ''' text or a procedure name.
        ''' </summary>
        Public Function GetSQLText(ByVal CommandText As String, ByVal Type As CommandType) As DBService.DataRequest
            Return DBService.dbetDataReq.GetDataRequest(CommandText, Type)
        End Function

        ''' <summary>
        ''' The Int16 from ExecuteNonQuery is returned unchanged, and ShowErrMsg defaults to True,
        ''' so errors are shown unless the caller passes False.
        ''' </summary>
        Public Function ExecSQL(ByVal trans As DBService.DBTransactions, ByVal request As DBService.DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
            Return trans.ExecuteNonQuery(request, DatabaseName, ShowErrMsg)
        End Function

        Public Function ExecuteScalar(ByVal trans As DBService.DBTransactions, ByVal request As DBService.DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Object
            Return trans.ExecuteScalar(request, DatabaseName, ShowErrMsg)
        End Function

        ''' <summary>
        ''' The text is always sent as CommandType.Text, so any SQL statement works here, not only
        ''' CREATE TABLE.
        ''' </summary>
        Public Function CreateTable(ByVal trans As DBService.DBTransactions, ByVal TableCreationText As String, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
            Return ExecSQL(trans, GetSQLText(TableCreationText, CommandType.Text), DatabaseName, ShowErrMsg)
        End Function

        ''' <summary>Registers the database's connection (opened once as a test); True when it opened.</summary>
        Public Function CheckMasterDatabaseExists(ByVal trans As DBService.DBTransactions, ByVal DatabaseName As String, ByVal UserName As String, ByVal Password As String, ByVal ServerName As String) As Boolean
            Return trans.CreateConnection(DatabaseName, UserName, Password, ServerName)
        End Function

        Public Function CheckDATABASEEXISTWITHSERVERNAMEinRemoteServer(ByVal trans As DBService.DBTransactions, ByVal DatabaseName As String, ByVal UserName As String, ByVal Password As String, ByVal ServerName As String) As Boolean
            ' Same shape as CheckMasterDatabaseExists, but the connection is registered through
            ' CreateConnectionForTDS.
            Return trans.CreateConnectionForTDS(DatabaseName, UserName, Password, ServerName)
        End Function

        Public Function ConvertObjectToString(ByVal Value As Object) As String
            ' Nothing and DBNull both become "", so a NULL column and a missing value read the
            ' same; any other value goes through ToString, so a 0 gives "0", not "".
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Return ""
            End If
            Return Value.ToString
        End Function

        Public Sub FillOrganisationDetails(ByVal Organisation As Entity.Organisation, ByVal Row As DataRow)
            Organisation.DataSetToEntity(Row)
        End Sub

        ''' <summary>The path of the running program.</summary>
        Public ReadOnly Property ExePath() As String
            Get
                Return System.Windows.Forms.Application.ExecutablePath
            End Get
        End Property
    End Module

    Public Class DBMngr
        ''' <summary>
        ''' A single shared instance, created when DBMngr is first used; it holds no state, so every
        ''' caller can share it.
        ''' </summary>
        Public Shared ReadOnly Instance As New DBMngr

        Public Function GetCommDR(ByVal CommandText As String, ByVal Type As CommandType) As DBService.DataRequest
            Return GetSQLText(CommandText, Type)
        End Function
    End Class
End Namespace

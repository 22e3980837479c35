' Gives the calling code function-style entry points to DBTransactions. GetDataRequest builds a
' DataRequest from a command text and a kind. Each other function hands its request and database
' name straight to the DBTransactions instance it receives and returns that call's result
' unchanged. ShowErrMsg defaults to True in every one and is passed through as given. None of
' these modules keeps any state.
Namespace DBService
    Public Enum dbetCommandType
        ''' <summary>
        ''' The member's value is CommandType.Text, so GetDataRequest can store it directly in
        ''' DataRequest.CommandType.
        ''' </summary>
        dbetCommandType_Text = CommandType.Text
    End Enum

    Public Module dbetDataReq
        Public Function GetDataRequest(ByVal Command As String, ByVal Type As dbetCommandType) As DataRequest
            Dim request As New DataRequest
            request.Command = Command
            request.CommandType = Type
            Return request
        End Function
    End Module

    Public Module dbetGetScalar
        Public Function GetScalar(ByVal context As DBTransactions, ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Object
            Return context.ExecuteScalar(request, DatabaseName, ShowErrMsg)
        End Function
    End Module

    Public Module dbetExecuteNonQuery
        Public Function ExecuteNonQuery(ByVal context As DBTransactions, ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
            Return context.ExecuteNonQuery(request, DatabaseName, ShowErrMsg)
        End Function
    End Module
End Namespace

Namespace DBService.DataService
    Public Module CommandExecutor
        ''' <summary>
        ''' Makes the same call as dbetExecuteNonQuery.ExecuteNonQuery.
        ''' </summary>
        Public Function ExecuteCommand(ByVal trans As DBTransactions, ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Int16
            Return trans.ExecuteNonQuery(request, DatabaseName, ShowErrMsg)
        End Function
    End Module

    Public Module TransactionMng
        ''' <summary>
        ''' Despite its name, this only returns the DataSet that GetDataset builds.
        ''' </summary>
        Public Function DataTrnsact(ByVal trans As DBTransactions, ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As DataSet
            Return trans.GetDataset(request, DatabaseName, ShowErrMsg)
        End Function

        Public Function ExecuteScalaNewTag(ByVal trans As DBTransactions, ByVal request As DataRequest, ByVal DatabaseName As String, Optional ByVal ShowErrMsg As Boolean = True) As Object
            Return trans.ExecuteScalar(request, DatabaseName, ShowErrMsg)
        End Function
    End Module
End Namespace

Namespace DBService
    ''' <summary>
    ''' One command for DBTransactions: its text or procedure name, its kind and its parameters.
    ''' </summary>
    <Serializable()> _
    Public Class DataRequest
        Public Command As String
        Public CommandType As CommandType = Data.CommandType.Text
        Public Parameters As New List(Of DataParameter)
        Public Transactional As Boolean
        Public IsSpecial As Boolean
    End Class

    <Serializable()> _
    Public Class DataParameter
        Public Name As String
        Public Type As DbType
        Public Size As Integer
        Public Value As Object
        Public Direction As ParameterDirection = ParameterDirection.Input
    End Class
End Namespace

' Forwards 26Q and 27Q detail queries to the matching business-layer class, creating a new
' instance on each call and keeping no state between calls. GetDataMain and GetData take the same
' arguments, and the SQL text and table name reach the data layer unchanged.
Imports BLL
Imports Entity
Public Class CTRL_Detail26Q

    ''' <summary>
    ''' Results and any exceptions come straight from BLL_Detail26Q, because nothing is caught here.
    ''' </summary>
    Public Function GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet

        Dim obj As New BLL_Detail26Q
        Return obj.GetDataMain(SqlStr, TableName, FYear, DatabaseName)

    End Function

    Public Function GetData(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet

        Dim obj As New BLL_Detail26Q
        Return obj.GetData(SqlStr, TableName, FYear, DatabaseName)

    End Function

End Class

''' <summary>
''' Pass-through for 27Q detail queries to BLL_Detail27Q, with the same arguments as CTRL_Detail26Q.
''' </summary>
Public Class CTRL_Detail27Q

    Public Function GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet

        Dim obj As New BLL_Detail27Q
        Return obj.GetDataMain(SqlStr, TableName, FYear, DatabaseName)

    End Function

    Public Function GetData(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet

        Dim obj As New BLL_Detail27Q
        Return obj.GetData(SqlStr, TableName, FYear, DatabaseName)

    End Function

End Class

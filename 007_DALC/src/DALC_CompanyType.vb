' Reads every row of the CompanyType table from the main database named by DatabaseComp, using the
' Access or MySQL transaction class chosen by ConnectionType. The rows are returned as
' Entity.CompanyType objects inside an ArrayList that is itself wrapped in a one-element outer
' ArrayList.
Imports ExtExpress

Public Class DALC_CompanyType

    Dim strSQL As String

    Public Function GetDataCompanyType(ByVal DatabaseComp As String) As ArrayList
        Dim alist_CompanyType As New ArrayList
        Dim alist As New ArrayList
        Dim objHash As New Hashtable
        Try
            strSQL = "select * from CompanyType"
            objHash.Add("CompanyType", strSQL)
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds = obj_DBTransactionAccess.GetDataTDSMain(objHash, DatabaseComp)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds = obj_DBTransactionMySQL.GetDataTDSMain(objHash, DatabaseComp)
            End If
            ' ConvertCompanyType rethrows conversion errors. A failed row, or a missing table when
            ' ConnectionType matches neither branch, is caught here and leaves the outer list
            ' empty instead of raising.
            Try
                alist = ConvertCompanyType(ds.Tables(0))
                alist_CompanyType.Add(alist)
            Catch ex As Exception
            End Try
            Return alist_CompanyType
        Catch ex As Exception
        End Try
    End Function
    Private Function ConvertCompanyType(ByVal DT As DataTable) As ArrayList
        Dim list As New ArrayList
        Dim ObjCompanyType As Entity.CompanyType
        Try
            Dim drowEmp As DataRow
            For Each drowEmp In DT.Rows
                ObjCompanyType = New Entity.CompanyType
                ObjCompanyType.DataSetToEntity(drowEmp)
                list.Add(ObjCompanyType)
            Next
            Return list
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class

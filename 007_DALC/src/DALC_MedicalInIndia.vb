' Reads, inserts and deletes MedicalInIndia rows for one assessee, through the Access or MySQL
' transaction class that ConnectionType chooses. Inserts hand each entity to InsertQueryTDS under
' the table name MedicalInIndia. Reads run one SELECT through GetDataTDS and map the rows with
' ConvertMedicalInIndia. On MySQL the read also filters on HeadId, which the Access read does not.
' Deletes match AStartDate by exact date on Access and by year prefix on MySQL. The strSQL field
' is overwritten by each delete or read before that query runs.
Imports System.Data
Imports Entity

Public Class DALC_MedicalInIndia
    ''' <summary>
    ''' Only InsertMedicalInIndia sets these fields. The delete and read methods create local
    ''' transaction objects instead.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String
    ''' <summary>
    ''' An empty list returns True with no inserts. A ConnectionType other than MSAccess or MySQL
    ''' skips both branches and returns the default False.
    ''' </summary>
    Public Function InsertMedicalInIndia(ByVal FYear As Integer, ByVal alist_MedicalInIndia As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()
        Dim obj_MedicalInIndia As MedicalInIndia
        If ConnectionType = ConType.MSAccess Then
            Try
                ' Each item must be a MedicalInIndia. The first cast or insert failure stops the
                ' loop and returns False, and earlier rows stay inserted.
                For Each obj_Item As Object In alist_MedicalInIndia
                    ' Each item is sent with its own new, empty Sqllist.
                    Dim Sqllist As New ArrayList
                    obj_MedicalInIndia = New MedicalInIndia()
                    obj_MedicalInIndia = CType(obj_Item, MedicalInIndia)

                    obj_DBTransactionAccess.InsertQueryTDS(Sqllist, obj_MedicalInIndia, "MedicalInIndia", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each obj_Item As Object In alist_MedicalInIndia
                    Dim Sqllist As New ArrayList
                    obj_MedicalInIndia = New MedicalInIndia()
                    obj_MedicalInIndia = CType(obj_Item, MedicalInIndia)
                    obj_DBTransactionMySQL.InsertQueryTDS(Sqllist, obj_MedicalInIndia, "MedicalInIndia", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If

    End Function
    ''' <summary>
    ''' Returns the value that DeleteQueryTDS gives. If an exception is caught, or ConnectionType
    ''' matches neither branch, the function returns the default False. Only the Access branch uses
    ''' AYearFrom.
    ''' </summary>
    Public Function DeleteMedicalInIndia(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' AYearFrom goes between # delimiters as an Access date literal. For example, 1
                ' April 2023 becomes #04/01/2023#.
                strSQL = "delete from MedicalInIndia where AssesseeId=" & EmployeeID & " and AStartDate=#" + AYearFrom.ToString("MM/dd/yyyy") + "#"
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL()
                ' The first four characters of AStartDate must equal FYear + 1. For example, FYear
                ' 2023 removes rows whose AStartDate begins "2024".
                strSQL = "DELETE from MedicalInIndia where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & (FYear + 1) & " "
                Return obj_DBTransactionMySql.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns a list holding one element, the list of MedicalInIndia entities. With the same
    ''' EmployeeID and dates, the two providers can return different sets, because only the MySQL
    ''' query adds HeadId=HeadID.
    ''' </summary>
    Public Function GetDataMedicalInIndia(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_All As New ArrayList
        Dim ht As New Hashtable
        Try
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from MedicalInIndia where AssesseeId=" & EmployeeID & " and AStartDate=#" + AYearFrom.ToString("MM/dd/yyyy") + "# "
                ' GetDataTDS receives the table name as the key and the SELECT as the value.
                ht.Add("MedicalInIndia", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(ht, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL()
                obj_DALC_mstCompany = New DALC_mstCompany()
                ' AStartDate may equal either GetDateNumber result: one from the Date, one from its
                ' MM/dd/yyyy text.
                strSQL = "Select * from  MedicalInIndia where Assesseeid=" & EmployeeID & " and (AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ") and HeadId=" & HeadID & ""
                ht.Add("MedicalInIndia", strSQL)
                ds = obj_DBTransactionMySql.GetDataTDS(ht, FYear, DatabaseName)
            End If
            Try
                ' ConvertMedicalInIndia rethrows row errors. They are caught here, so one bad row
                ' gives an empty outer list rather than partial data.
                alist = ConvertMedicalInIndia(ds.Tables(0))
                alist_All.Add(alist)
            Catch ex As Exception

            End Try
            Return alist_All

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' If a row fails to map, the error is passed on to the caller.
    ''' </summary>
    Private Function ConvertMedicalInIndia(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj As MedicalInIndia
        Dim dr As DataRow
        Try
            ' Rows are mapped in table order. The list comes back only when every row maps.
            For Each dr In DT.Rows
                obj = New MedicalInIndia()
                obj.DataSetToEntity(dr)
                alist.Add(obj)
            Next
            Return alist
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class

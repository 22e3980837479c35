' Reads, inserts and deletes HRAMonthly rows for one assessee and head, sending each request to
' the Access or the MySQL transaction class chosen by DALC_GlobalVar.ConnectionType. Deletes and
' reads build their SQL in the shared strSQL field. Inserts hand entities one at a time to
' InsertQueryTDS. FYear and DatabaseName pass through unchanged. Reads run GetDataTDS and then
' ConvertHRAMonthly, which maps each DataRow to an entity. On Access, a read and a delete touch
' the same year only when AYearFrom.Year equals FYear + 1.
Imports System.Data
Imports System.Data.OleDb
Imports Entity

Public Class DALC_HRAMonthly
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As New DALC_mstCompany
    Dim strSQL As String


    ''' <summary>
    ''' Items are inserted in list order, and True is returned once all are sent. A failed cast or
    ''' insert ends the loop and is passed on, and earlier items stay written.
    ''' </summary>
    Public Function InsertHRAMonthly(ByVal FYear As Integer, ByVal alist_HRAMonthly As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim EmpLstTable As DataTable

        Dim obj_HRAMonthlyentity As HRAMonthly
        ' If ConnectionType is neither MSAccess nor MySQL, no branch runs and the function reaches
        ' its end without a Return, so the caller gets False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim iterator As IEnumerator = alist_HRAMonthly.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HRAMonthly As New ArrayList
                    obj_HRAMonthlyentity = New HRAMonthly

                    obj_HRAMonthlyentity = CType(iterator.Current, HRAMonthly)
                    obj_DBTransactionAccess.InsertQueryTDS(atmp_HRAMonthly, obj_HRAMonthlyentity, "HRAMonthly", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Throw
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim iterator As IEnumerator = alist_HRAMonthly.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HRAMonthly As New ArrayList
                    obj_HRAMonthlyentity = New HRAMonthly

                    obj_HRAMonthlyentity = CType(iterator.Current, HRAMonthly)
                    obj_DBTransactionMySQL.InsertQueryTDS(atmp_HRAMonthly, obj_HRAMonthlyentity, "HRAMonthly", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Throw
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns whatever DeleteQueryTDS returns. It returns False for any other ConnectionType, and
    ''' database errors are rethrown.
    ''' </summary>
    Public Function DeleteHRAMonthly(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try

            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' For FYear 2023 this removes the assessee's rows for this head whose StartDate
                ' falls anywhere in 2024.
                strSQL = "delete from HRAMonthly where AssesseeId=" & EmployeeID & " and Year(StartDate)=" & FYear + 1 & " and HeadId=" & HeadID
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' MySQL compares the first four characters of StartDate as stored, so with FYear
                ' 2023 the stored value must begin with 2024 to be removed.
                strSQL = "DELETE from HRAMonthly where Assesseeid=" & EmployeeID & " and left(StartDate,4)= " & FYear + 1 & " and HeadId=" & HeadID & ""
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' On success the result holds one element, the ArrayList of HRAMonthly entities, so callers
    ''' read item 0. The result is empty when the table could not be read or mapped.
    ''' </summary>
    Public Function GetDataHRAMonthly(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList

        Dim alist_HRAMonthly As New ArrayList

        Dim atmplist_HRAMonthly As New ArrayList
        Dim htParameter As New Hashtable
        Dim ds As DataSet

        obj_DALC_mstCompany = New DALC_mstCompany
        Try

            ds = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' Access matches any StartDate in the calendar year of AYearFrom. For example,
                ' AYearFrom 1 April 2024 matches every 2024 date.
                strSQL = "Select * from HRAMonthly where AssesseeId=" & EmployeeID & " and Year(StartDate)=" & AYearFrom.Year & " and HeadId=" & HeadID
                htParameter.Add("HRAMonthly", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(htParameter, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' MySQL matches only a StartDate equal to GetDateNumber of the Date or of its
                ' MM/dd/yyyy text, so it selects one exact start date rather than a whole year.
                strSQL = "Select * from  HRAMonthly where Assesseeid=" & EmployeeID & " and (StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ") and HeadId=" & HeadID & ""
                htParameter.Add("HRAMonthly", strSQL)
                ds = obj_DBTransactionMySQL.GetDataTDS(htParameter, FYear, DatabaseName)
            End If
            ' Errors from Tables(0) or from conversion are swallowed here. With an unknown
            ' ConnectionType, ds stays an empty DataSet, Tables(0) throws, and an empty list is
            ' returned.
            Try
                atmplist_HRAMonthly = ConvertHRAMonthly(ds.Tables(0))
                alist_HRAMonthly.Add(atmplist_HRAMonthly)
            Catch ex As Exception
            End Try
            Return alist_HRAMonthly

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Maps rows in order through DataSetToEntity. A mapping error is rethrown and then absorbed by
    ''' the caller's inner Try, so a partial list never reaches the caller.
    ''' </summary>
    Private Function ConvertHRAMonthly(ByVal DT As DataTable) As ArrayList
        Dim alist_HRAMonthly As New ArrayList
        Dim obj_HRAMonthlyentity As HRAMonthly

        Try
            Dim dr As DataRow
            For Each dr In DT.Rows
                obj_HRAMonthlyentity = New HRAMonthly
                obj_HRAMonthlyentity.DataSetToEntity(dr)

                alist_HRAMonthly.Add(obj_HRAMonthlyentity)

            Next
            Return alist_HRAMonthly
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class

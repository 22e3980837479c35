' Inserts, reads and deletes Commuted_pension rows for one employee, using the Access or MySQL
' transaction class chosen by the shared ConnectionType setting. Inserts hand each
' Entity.Commuted_pension in a list to InsertQueryTDS. Reads run a filter on the employee through
' GetDataTDS and turn each returned row into an entity. Under MySQL, reads and deletes are
' narrowed by date, head or year, while under Access they cover all of the employee's rows. Each
' method writes its SQL into the shared strSQL field, building it by joining numeric arguments
' into the text.
Imports ExtExpress
Imports ExtExpress.DBTransactionMySQL
Imports ExtExpress.DBTransactionAccess

Public Class DALC_Commuted_pension

    ''' <summary>
    ''' Both transaction fields are recreated on every InsertCommuted_pension call; the other
    ''' methods use local instances of their own.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL

    Dim obj_DALC_mstCompany As New DALC_mstCompany
    Dim strSQL As String
    ''' <summary>
    ''' Returns True once every element has been inserted. When ConnectionType is neither MSAccess
    ''' nor MySQL, nothing runs and the result stays False. Exceptions are passed on to the caller.
    ''' </summary>
    Public Function InsertCommuted_pension(ByVal FYear As Integer, ByVal alist_Commuted_pension As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If ConnectionType = ConType.MSAccess Then
            Try
                ' Every element must be an Entity.Commuted_pension. A failed cast stops the loop and
                ' is passed on, but rows inserted before it remain.
                Dim ienum As IEnumerator = alist_Commuted_pension.GetEnumerator
                While (ienum.MoveNext)

                    Dim objParams As New ArrayList
                    Dim obj As New Entity.Commuted_pension
                    obj = CType(ienum.Current, Entity.Commuted_pension)
                    obj_DBTransactionAccess.InsertQueryTDS(objParams, obj, "Commuted_pension", FYear, DatabaseName)
                End While
                InsertCommuted_pension = True

            Catch ex As Exception
                Throw
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                Dim ienum As IEnumerator = alist_Commuted_pension.GetEnumerator
                While (ienum.MoveNext)

                    Dim objParams As New ArrayList
                    Dim obj As New Entity.Commuted_pension
                    obj = CType(ienum.Current, Entity.Commuted_pension)
                    obj_DBTransactionMySQL.InsertQueryTDS(objParams, obj, "Commuted_pension", FYear, DatabaseName)
                End While
                InsertCommuted_pension = True

            Catch ex As Exception
                Throw
            End Try
        End If
    End Function
    ''' <summary>
    ''' Under Access, all of the employee's rows are removed; under MySQL, only those for the year
    ''' shown below. Any exception is swallowed, and the result is then False.
    ''' </summary>
    Public Function DeleteCommuted_pension(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then

                strSQL = "delete from Commuted_pension where AssesseeId=" & EmployeeID & ""
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DeleteCommuted_pension = obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then

                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' Under MySQL, only rows whose AStartDate begins with FYear + 1 are deleted. For
                ' example, FYear 2023 matches AStartDate values starting with 2024.
                strSQL = "DELETE from Commuted_pension where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & FYear + 1 & " "
                DeleteCommuted_pension = obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)

            End If
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Returns an ArrayList whose single element is the ArrayList of entities, so callers must
    ''' unwrap one level. If the table cannot be read or converted, the outer list comes back empty.
    ''' An exception outside the inner Try makes the function return Nothing.
    ''' </summary>
    Public Function GetDataCommuted_pension(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alist_Commuted_pension As New ArrayList
        Dim alist As New ArrayList
        Dim objHash As New Hashtable
        Try
            Dim ds As New DataSet()
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess


                strSQL = "Select * from Commuted_pension where AssesseeId=" & EmployeeID & " "


                objHash.Add("Commuted_pension", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(objHash, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL

                ' The MySQL read also requires the given HeadId and a StartDate equal to
                ' GetDateNumber of AYearFrom. That value is taken once from the Date and once from
                ' its MM,dd/yyyy string, and a row matching either value is returned.
                strSQL = "Select * from  Commuted_pension where Assesseeid=" & EmployeeID & " and (StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM,dd/yyyy")) & ") and HeadId=" & HeadID & ""


                objHash.Add("Commuted_pension", strSQL)
                ds = obj_DBTransactionMySQL.GetDataTDS(objHash, FYear, DatabaseName)
            End If
            Try
                alist = ConvertCommuted_pension(ds.Tables(0))
                alist_Commuted_pension.Add(alist)
            Catch ex As Exception
            End Try

            Return alist_Commuted_pension
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' If any row fails to convert, the entities built so far are kept and one blank
    ''' Entity.Commuted_pension is appended before returning.
    ''' </summary>
    Private Function ConvertCommuted_pension(ByVal DT As DataTable) As ArrayList
        Dim list As New ArrayList
        Dim ObjCommuted_pension As Entity.Commuted_pension
        Try
            Dim drowEmp As DataRow
            For Each drowEmp In DT.Rows
                ObjCommuted_pension = New Entity.Commuted_pension
                ObjCommuted_pension.DataSetToEntity(drowEmp)
                list.Add(ObjCommuted_pension)
            Next
            Return list
        Catch ex As Exception
            ObjCommuted_pension = New Entity.Commuted_pension
            list.Add(ObjCommuted_pension)
            Return list
        End Try
    End Function
End Class

' Reads, inserts and deletes MedicalInAbroad rows for one assessee, using the Access or MySQL
' transaction class that the shared ConnectionType setting selects. Inserts pass each entity, the
' table name, FYear and DatabaseName to InsertQueryTDS. Reads build one SELECT, run it through
' GetDataTDS and turn the rows into entities with ConvertMedicalInAbroad. On Access both reads and
' deletes match AStartDate exactly against AYearFrom. On MySQL a delete matches by a year prefix
' taken from FYear, and a read matches either of two GetDateNumber values. The strSQL field holds
' whichever query the delete or read method built last.
Imports System.Data
Imports Entity

Public Class DALC_MedicalInAbroad
    ''' <summary>
    ''' Only InsertMedicalInAbroad assigns these two fields. The delete and read methods declare
    ''' local transaction objects of their own.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String
    ''' <summary>
    ''' Returns True once every item is inserted, so an empty list gives True without touching the
    ''' database. If ConnectionType is neither MSAccess nor MySQL, no branch runs and the function
    ''' returns the default False.
    ''' </summary>
    Public Function InsertMedicalInAbroad(ByVal FYear As Integer, ByVal alist_MedicalInAbroad As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()
        Dim obj_MedicalInAbroad As MedicalInAbroad
        If ConnectionType = ConType.MSAccess Then
            Try
                ' Each item must be a MedicalInAbroad. A cast or insert failure ends the loop
                ' and returns False, and rows already inserted stay.
                For Each obj_Item As Object In alist_MedicalInAbroad
                    ' A new, empty Sqllist goes with each item. What InsertQueryTDS does with it
                    ' is up to that method.
                    Dim Sqllist As New ArrayList
                    obj_MedicalInAbroad = New MedicalInAbroad()
                    obj_MedicalInAbroad = CType(obj_Item, MedicalInAbroad)

                    obj_DBTransactionAccess.InsertQueryTDS(Sqllist, obj_MedicalInAbroad, "MedicalInAbroad", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each obj_Item As Object In alist_MedicalInAbroad
                    Dim Sqllist As New ArrayList
                    obj_MedicalInAbroad = New MedicalInAbroad()
                    obj_MedicalInAbroad = CType(obj_Item, MedicalInAbroad)
                    obj_DBTransactionMySQL.InsertQueryTDS(Sqllist, obj_MedicalInAbroad, "MedicalInAbroad", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If

    End Function
    ''' <summary>
    ''' Returns the result of DeleteQueryTDS. An exception is swallowed, and so is a ConnectionType
    ''' other than MSAccess or MySQL, and both return the default False. The Access branch keys on
    ''' AYearFrom, while the MySQL branch keys only on FYear.
    ''' </summary>
    Public Function DeleteMedicalInAbroad(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' Access date literals sit between # signs. For example, a start of 1 April 2023
                ' becomes #04/01/2023#.
                strSQL = "delete from MedicalInAbroad where AssesseeId=" & EmployeeID & " and AStartDate=#" + AYearFrom.ToString("MM/dd/yyyy") + "#"
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL()
                ' Compares the first four characters of AStartDate with the year after FYear. For
                ' example, FYear 2023 matches a AStartDate beginning "2024".
                strSQL = "DELETE from MedicalInAbroad where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & (FYear + 1) & " "
                Return obj_DBTransactionMySql.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns a one-item list whose only element is the list of entities. If ds has no table, for
    ''' example when no branch ran, the result is an empty outer list. If the query itself throws,
    ''' the outer Catch returns Nothing.
    ''' </summary>
    Public Function GetDataMedicalInAbroad(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_All As New ArrayList
        Dim ht As New Hashtable
        Try
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from MedicalInAbroad where AssesseeId=" & EmployeeID & " and AStartDate=#" + AYearFrom.ToString("MM/dd/yyyy") + "# "
                ' The key is the table name and the value is its SELECT. GetDataTDS receives both
                ' through this Hashtable.
                ht.Add("MedicalInAbroad", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(ht, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL()
                ' AStartDate may equal either GetDateNumber result: one from the Date, one from its
                ' MM/dd/yyyy text.
                obj_DALC_mstCompany = New DALC_mstCompany()
                strSQL = "Select * from  MedicalInAbroad where Assesseeid=" & EmployeeID & " and (AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ")"
                ht.Add("MedicalInAbroad", strSQL)
                ds = obj_DBTransactionMySql.GetDataTDS(ht, FYear, DatabaseName)
            End If
            Try
                ' ConvertMedicalInAbroad handles its own row errors, so this inner Catch mainly
                ' covers a DataSet with no Tables(0).
                alist = ConvertMedicalInAbroad(ds.Tables(0))
                alist_All.Add(alist)
            Catch ex As Exception

            End Try
            Return alist_All

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Maps each DataRow with DataSetToEntity. If a row throws, mapping stops and one blank
    ''' MedicalInAbroad is added after the rows already mapped. For example, a failure on the third
    ''' row returns two real entities and one blank one.
    ''' </summary>
    Private Function ConvertMedicalInAbroad(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj As MedicalInAbroad
        Dim dr As DataRow
        Try
            For Each dr In DT.Rows
                obj = New MedicalInAbroad()
                obj.DataSetToEntity(dr)
                alist.Add(obj)
            Next
            Return alist
        Catch ex As Exception
            obj = New MedicalInAbroad()
            alist.Add(obj)
            Return alist
        End Try
    End Function
End Class

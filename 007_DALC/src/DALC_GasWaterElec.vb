' Reads, inserts and deletes GasWaterElec rows for one assessee and financial year. On every call
' it picks the Access or MySQL transaction class from the shared ConnectionType setting. Inserts
' hand each entity in the list to that backend's InsertQueryTDS one at a time. Reads store a query
' in a Hashtable, fetch a DataSet through GetDataTDS and turn each row into an Entity.GasWaterElec
' with ConvertGasWaterElec. The two backends key rows differently: Access matches AStartDate
' against the year-start date, while MySQL matches StartDate by date number or by its year prefix.
Imports System.Collections

Public Class DALC_GasWaterElec

    ''' <summary>
    ''' Created fresh on each insert call; the read methods declare same-named locals instead of
    ''' using these fields.
    ''' </summary>
    Private obj_DBTransactionAccess As DBTransactionAccess
    Private obj_DBTransactionMySQL As DBTransactionMySQL
    Private obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Holds the SQL text last built by DeleteGasWaterElec or GetDataGasWaterElec; each call
    ''' overwrites it.
    ''' </summary>
    Private strSQL As String
    Public Sub New()
    End Sub

    '==== Code for Insert Data 
    Public Function InsertGasWaterElec(ByVal FYear As Integer, ByVal alist_GasWaterElec As ArrayList, ByVal DatabaseName As String) As Boolean

        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()

        Dim obj_GasWaterElec As Entity.GasWaterElec
        ' Stays False unless the whole loop finishes, so a cast or insert failure, or a
        ' ConnectionType matching neither backend, returns False; an empty list returns True.
        Dim isInserted As Boolean = False

        If ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_Item As Object In alist_GasWaterElec

                    Dim alist_Query As New ArrayList
                    obj_GasWaterElec = New Entity.GasWaterElec()
                    ' An element that is not an Entity.GasWaterElec throws InvalidCastException
                    ' here, which the Catch logs; earlier entities have already been passed to
                    ' InsertQueryTDS.
                    obj_GasWaterElec = CType(obj_Item, Entity.GasWaterElec)

                    obj_DBTransactionAccess.InsertQueryTDS(alist_Query, obj_GasWaterElec, "GasWaterElec", FYear, DatabaseName)

                Next
                isInserted = True
            Catch ex As Exception
                ' The error is written through CreateLog with the class and method names and is
                ' not rethrown, so callers only see the False result.
                CreateLog(ex.Message, "DALC_GasWaterElec", "InsertGasWaterElec")
            End Try

        ElseIf ConnectionType = ConType.MySQL Then

            Try
                For Each obj_Item As Object In alist_GasWaterElec

                    Dim alist_Query As New ArrayList
                    obj_GasWaterElec = New Entity.GasWaterElec()
                    obj_GasWaterElec = CType(obj_Item, Entity.GasWaterElec)

                    obj_DBTransactionMySQL.InsertQueryTDS(alist_Query, obj_GasWaterElec, "GasWaterElec", FYear, DatabaseName)

                Next
                isInserted = True
            Catch ex As Exception
                CreateLog(ex.Message, "DALC_GasWaterElec", "InsertGasWaterElec")
            End Try

        End If

        Return isInserted
    End Function


    ''' <summary>
    ''' Deletes the assessee's rows for one period and returns the backend's DeleteQueryTDS result;
    ''' any exception is swallowed and leaves isDeleted False.
    ''' </summary>
    Public Function DeleteGasWaterElec(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Dim isDeleted As Boolean

        Try

            If ConnectionType = ConType.MSAccess Then
                ' Access matches AStartDate exactly through a #MM/dd/yyyy# date literal, so 1
                ' April 2010 becomes #04/01/2010#.
                strSQL = "delete from GasWaterElec where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "#"
                Dim objDBTrans As New DBTransactionAccess
                isDeleted = objDBTrans.DeleteQueryTDS(strSQL, FYear, DatabaseName)

            ElseIf ConnectionType = ConType.MySQL Then
                Dim objDBTrans As New DBTransactionMySQL
                ' Because + binds tighter than &, FYear + 1 is added as a number before
                ' concatenation; for FYear 2010 this deletes rows whose StartDate begins with
                ' 2011.
                strSQL = "DELETE from GasWaterElec where Assesseeid=" & EmployeeID & " and left(StartDate,4)= " & FYear + 1 & " "
                isDeleted = objDBTrans.DeleteQueryTDS(strSQL, FYear, DatabaseName)

            End If

        Catch ex As Exception

        End Try
        Return isDeleted
    End Function

    ''' <summary>
    ''' Returns a list whose single element is the list of converted entities, so callers read item
    ''' 0. If conversion fails, the outer list comes back empty; if fetching fails, the outer Catch
    ''' swallows it and Nothing is returned.
    ''' </summary>
    Public Function GetDataGasWaterElec(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alist_GasWaterElec As New ArrayList
        Dim alist_Main As New ArrayList
        Dim QueryHas As New Hashtable
        Try
            Dim ds_Data As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from GasWaterElec where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "# "
                QueryHas.Add("GasWaterElec", strSQL)
                ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear, DatabaseName)

            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL

                obj_DALC_mstCompany = New DALC_mstCompany()
                ' StartDate is matched against two values from DALC_mstCompany.GetDateNumber, one
                ' built from the Date and one from its MM/dd/yyyy string. This query also filters
                ' on HeadId, which the Access query does not.
                strSQL = "Select * from  GasWaterElec where Assesseeid=" & EmployeeID & " and (StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or StartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ") and HeadId=" & HeadID & ""
                QueryHas.Add("GasWaterElec", strSQL)
                ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear, DatabaseName)

            End If
            Try
                alist_GasWaterElec = ConvertGasWaterElec(ds_Data.Tables(0))
                alist_Main.Add(alist_GasWaterElec)
            Catch ex As Exception

            End Try
            Return alist_Main
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' If any row fails, the error is passed on to the caller. An empty table gives an empty list.
    ''' </summary>
    Private Function ConvertGasWaterElec(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj_GasWaterElec As Entity.GasWaterElec
        Try
            For Each dr As DataRow In DT.Rows

                ' Each row gets its own entity, so items in the returned list share no state.
                obj_GasWaterElec = New Entity.GasWaterElec()
                obj_GasWaterElec.DataSetToEntity(dr)
                alist.Add(obj_GasWaterElec)

            Next

            Return alist
        Catch ex As Exception
            Throw
        End Try

    End Function
End Class

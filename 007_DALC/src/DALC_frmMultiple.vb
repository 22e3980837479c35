' Fetches per-head settings and per-assessee monthly figures. Each method builds one SELECT,
' stores it in a Hashtable under the table name and passes it to the chosen backend's GetDataTDS.
' The SQL text is the same for Access and MySQL except for the December column in the PF sum.
' Every method swallows exceptions and returns the DataSet it started with, which stays empty when
' the query fails or ConnectionType matches neither backend. The year-based methods filter
' StartDate by FYear but pass FYear - 1 to GetDataTDS.
Imports System.Collections

Public Class DALC_frmMultiple


    ''' <summary>
    ''' Overwritten by each method with the SQL it last built.
    ''' </summary>
    Private strSQL As String

    Public Sub New()
    End Sub
    Public Function GetDataAutoFill(ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet

        Dim QueryHas As New Hashtable
        Dim ds_Data As New DataSet

        Try
            If ConnectionType = ConType.MSAccess Then
                ' HeadID is compared as a quoted text value against individual.id.
                strSQL = "select monthAuto,carryforward from individual where id='" & HeadID & "'"
                QueryHas.Add("individual", strSQL)
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear, DatabaseName)

            ElseIf ConnectionType = ConType.MySQL Then
                strSQL = "select monthAuto,carryforward from individual where id='" & HeadID & "'"
                QueryHas.Add("individual", strSQL)
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear, DatabaseName)

            End If

        Catch ex As Exception

        End Try

        Return ds_Data

    End Function


    Public Function GetBasicSalary(ByVal Assesseeid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim QueryHas As New Hashtable
        Dim ds_Data As New DataSet
        Try

            If ConnectionType = ConType.MSAccess Then
                ' For FYear 2011 this selects rows whose StartDate falls in 2011, while GetDataTDS
                ' receives 2010.
                strSQL = "Select * from Monthlyheads where assesseeid =" & Assesseeid & " and headid = " & Headid & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("Monthlyheads", strSQL)
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear - 1, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                strSQL = "Select * from Monthlyheads where assesseeid =" & Assesseeid & " and headid = " & Headid & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("Monthlyheads", strSQL)
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear - 1, DatabaseName)

            End If

        Catch ex As Exception

        End Try

        Return ds_Data

    End Function

    ''' <summary>
    ''' Returns one row of twelve sums, April through March, taken over HeadIds 37, 38 and 40
    ''' together for the assessee's rows in the given StartDate year.
    ''' </summary>
    Public Function GetEmployerContribution_PF(ByVal Assesseeid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim QueryHas As New Hashtable
        Dim ds_Data As New DataSet
        Try

            If ConnectionType = ConType.MSAccess Then
                strSQL = "SELECT sum(Apr), sum(May), sum(Jun), sum(Jul), sum(Aug), sum(Sep), sum(Oct), sum(Nov), sum(Dec), sum(Jan), sum(Feb), sum(mar) From monthlyHeads Where Assesseeid =" & Assesseeid & " and (HeadId=37 or HeadId=38 or HeadId=40 )" & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("Monthlyheads", strSQL)
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear - 1, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                ' The MySQL table names the December column Decc where Access uses Dec. Neither
                ' query aliases the sums, and both keep the April-to-March column order.
                strSQL = "SELECT sum(Apr), sum(May), sum(Jun), sum(Jul), sum(Aug), sum(Sep), sum(Oct), sum(Nov), sum(Decc), sum(Jan), sum(Feb), sum(mar) From monthlyHeads Where Assesseeid =" & Assesseeid & " and (HeadId=37 or HeadId=38 or HeadId=40 )" & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("Monthlyheads", strSQL)
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear - 1, DatabaseName)

            End If

        Catch ex As Exception

        End Try

        Return ds_Data

    End Function

    ''' <summary>
    ''' Same shape as GetBasicSalary, reading ProfessionalTax rows for one assessee, head and
    ''' StartDate year.
    ''' </summary>
    Public Function GetProfessionalTax(ByVal Assesseeid As Integer, ByVal Headid As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim QueryHas As New Hashtable
        Dim ds_Data As New DataSet
        Try
            If ConnectionType = ConType.MSAccess Then
                strSQL = "Select * from ProfessionalTax where assesseeid =" & Assesseeid & " and headid = " & Headid & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("ProfessionalTax", strSQL)
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear - 1, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                strSQL = "Select * from ProfessionalTax where assesseeid =" & Assesseeid & " and headid = " & Headid & " and YEAR(StartDate)=" & FYear & ""
                QueryHas.Add("ProfessionalTax", strSQL)
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear - 1, DatabaseName)
            End If

        Catch ex As Exception

        End Try

        Return ds_Data

    End Function
End Class

' Gathers one employee's computation inputs into a single DataSet by handing a batch of statements
' to GetDataTDS. The batch holds the employee row, the individual table both unsorted and sorted
' by level, MonthlyHeads, the PreSalTDS salary and TDS, and the summed Taxpayment from
' detSalTaxDeposit. It also carries a delete that clears the employee's employeeTaxInformation
' rows. The Access and MySQL branches differ only in how they write the numeric sort.
Imports ExtExpress

Public Class DALC_Computation

    Dim strSQL As String
    ''' <summary>
    ''' Any exception is swallowed and the caller gets an empty DataSet. The same happens when
    ''' ConnectionType is neither MSAccess nor MySQL.
    ''' </summary>
    Public Function getComputationData(ByVal EmployeeId As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim objHash As New Hashtable
        Dim ds_Computation As New DataSet
        Try

            If ConnectionType = ConType.MSAccess Then

                strSQL = "select * from mstemployee where serialno=" & EmployeeId
                objHash.Add("mstemployee", strSQL)

                strSQL = "Select * from individual"
                objHash.Add("individual", strSQL)

                strSQL = "Select * from MonthlyHeads where AssesseeId=" & EmployeeId
                objHash.Add("MonthlyHeads", strSQL)

                ' Level and ID are converted to numbers so they sort by value. In descending
                ' order, level 10 then comes before level 9, whereas text order would put "9"
                ' first.
                strSQL = "Select * from individual order by cint(Level) desc,cint(ID)"
                objHash.Add("individual1", strSQL)

                strSQL = "Select Salary , TDS From PreSalTDS where Accesseeid = " & EmployeeId
                objHash.Add("PreSalTDS", strSQL)

                'Reset Tax Information Entered In Employee Previous Table
                strSQL = "delete from employeeTaxInformation where employeeid=" & EmployeeId
                ' The statements sit in a Hashtable, which keeps no insertion order, so the order
                ' of these Add calls does not set the order GetDataTDS receives them. Each key
                ' must be distinct, or Add throws.
                objHash.Add("employeeTaxInformation", strSQL)

                strSQL = "select sum(Taxpayment) from detSalTaxDeposit where empid=" & EmployeeId
                objHash.Add("detSalTaxDeposit", strSQL)

                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds_Computation = obj_DBTransactionAccess.GetDataTDS(objHash, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then

                strSQL = "select * from mstemployee where serialno=" & EmployeeId
                objHash.Add("mstemployee", strSQL)

                strSQL = "Select * from individual"
                objHash.Add("individual", strSQL)

                strSQL = "Select * from MonthlyHeads where AssesseeId=" & EmployeeId
                objHash.Add("MonthlyHeads", strSQL)

                ' The same numeric sort as the Access branch, written for MySQL with cast as
                ' decimal in place of cint.
                strSQL = "Select * from individual order by cast(Level as decimal) desc , cast( ID as decimal)"
                objHash.Add("individual1", strSQL)

                strSQL = "Select Salary , TDS From PreSalTDS where Accesseeid = " & EmployeeId
                objHash.Add("PreSalTDS", strSQL)


                'Reset Tax Information Entered In Employee Previous Table
                strSQL = "delete from employeeTaxInformation where employeeid=" & EmployeeId
                objHash.Add("employeeTaxInformation", strSQL)

                strSQL = "select sum(Taxpayment) from detSalTaxDeposit where empid=" & EmployeeId
                objHash.Add("detSalTaxDeposit", strSQL)

                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds_Computation = obj_DBTransactionMySQL.GetDataTDS(objHash, FYear, DatabaseName)

            End If


        Catch ex As Exception

        End Try
        Return ds_Computation
    End Function

End Class

' Fetches autofill, salary, professional-tax and employer PF datasets by forwarding to a new
' BLL_frmMultiple on each call. Every method catches any exception and discards it, so the
' function then returns Nothing, and callers must check for it before use.
Imports BLL
Imports Entity

Public Class CTRL_frmMultiple

    Public Function getDataAutofill(Headid As Integer, FYear As Integer, DatabaseName As String) As DataSet
        Dim OBJ As New BLL_frmMultiple
        Try
            getDataAutofill = OBJ.getDataAutofill(Headid, FYear, DatabaseName)
        Catch ex As Exception

        End Try

    End Function

    Public Function getDataSalary(Empid As Integer, Headid As Integer, FYear As Integer, DatabaseName As String) As DataSet
        Dim OBJ As New BLL_frmMultiple
        Try
            getDataSalary = OBJ.getDataSalary(Empid, Headid, FYear, DatabaseName)
        Catch ex As Exception

        End Try

    End Function

    Public Function getDataProfessionalTax(Empid As Integer, Headid As Integer, FYear As Integer, DatabaseName As String) As DataSet
        Dim OBJ As New BLL_frmMultiple
        Try
            getDataProfessionalTax = OBJ.getDataProfessionalTax(Empid, Headid, FYear, DatabaseName)
        Catch ex As Exception

        End Try

    End Function

    Public Function GetEmployerContribution_PF(Empid As Integer, FYear As Integer, DatabaseName As String) As DataSet

        Dim OBJ As New BLL_frmMultiple
        Try
            ' Only the employee and year select the PF data; no head ID is passed, unlike the
            ' salary and professional-tax calls.
            GetEmployerContribution_PF = OBJ.getEmployerContribution_PF(Empid, FYear, DatabaseName)
        Catch ex As Exception

        End Try

    End Function


End Class

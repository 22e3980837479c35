' Returns the computation DataSet for one employee and year by passing the call to the business
' layer.
Imports Entity
Imports BLL
Public Class CTRL_Computation
    Dim bll_BLL_Computation As New BLL.BLL_Computation

    Function getComputationData(ByVal EmployeeId As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Return bll_BLL_Computation.getComputationData(EmployeeId, FYear, DatabaseName)
    End Function
End Class

' Forwards dataset requests (plain, paged, staging, single-record and dictionary-based) to the
' business layer. The controller keeps three BLL_GetDataSet instances for its lifetime rather than
' creating one per call. GetDataSet, GetDataPaging, GetDataSetAll and GetDataSetAB all use
' bll_BLL_GetDataSet, while the staging and record reads each have their own instance.
Imports BLL

Public Class CTRL_GetDataSet
    Private bll_BLL_GetRecordInDS As New BLL_GetDataSet
    Private bll_BLL_GetDataSet As New BLL_GetDataSet
    Private bll_BLL_GetStaggingDataSet As New BLL_GetDataSet

    Public Function GetDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Return bll_BLL_GetDataSet.GetDataSet(QueStr, FYear, TName, DatabaseName)
    End Function

    Public Function GetDataPaging(ByVal QueStr As String, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        ' StartRecord and MaxRecord pass through unchanged, and the business layer decides how
        ' they select rows.
        Return bll_BLL_GetDataSet.GetDataPaging(QueStr, FYear, StartRecord, MaxRecord, TName, DatabaseName)
    End Function

    Public Function GetStaggingDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Return bll_BLL_GetStaggingDataSet.GetStaggingDataSet(QueStr, FYear, TName, DatabaseName)
    End Function

    Public Function GetRecordInDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Return bll_BLL_GetRecordInDS.GetRecordInDS(QueStr, FYear, DatabaseName)
    End Function

    Public Function GetDataSetAll(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        ' The whole dictionary goes to the business layer in one call, together with a single
        ' TName.
        Return bll_BLL_GetDataSet.GetDataSetAll(QueStr, FYear, TName, DatabaseName)
    End Function

    Public Function GetDataSetAB(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, ByVal DatabaseName As String) As DataSet
        Return bll_BLL_GetDataSet.GetDataSetAB(QueStr, FYear, TName, DatabaseName)
    End Function

End Class

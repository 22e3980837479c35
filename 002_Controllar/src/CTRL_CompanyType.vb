' Loads the list of company types from the business layer and reads it with a forward cursor
' through Data_CompanyType. There are no insert or delete calls.
Imports BLL

Public Class CTRL_CompanyType
    Private alist_CompanyType As New ArrayList
    Public Data_CompanyType As New Entity.CompanyType
    Dim row_CompanyType As Double

    Sub GetdataCompanyType(ByVal DatabaseComp As String)
        Dim BLL_CompanyType As New BLL.BLL_CompanyType
        row_CompanyType = 0
        BLL_CompanyType.GetdataCompanyType(alist_CompanyType, DatabaseComp)
        ' An empty result leaves Data_CompanyType as it was instead of replacing it with a new
        ' record.
        If alist_CompanyType.Count > 0 Then
            Data_CompanyType = alist_CompanyType.Item(row_CompanyType)
        End If

    End Sub

    Function CountCompanyType() As Double
        Dim cmtd As Double
        Try
            cmtd = alist_CompanyType.Count
        Catch ex As Exception
        End Try
        Return cmtd
    End Function

    Function MoveNextCompanyType() As Boolean
        Try
            row_CompanyType = row_CompanyType + 1
            Data_CompanyType = alist_CompanyType.Item(row_CompanyType)
            Return True
        Catch
            Return False
        End Try
    End Function

    Function InitCompanyType() As Boolean
        row_CompanyType = 0
        ' Here an empty list makes the function return False, so the result tells whether a first
        ' record exists.
        Try
            Data_CompanyType = alist_CompanyType.Item(row_CompanyType)
            Return True
        Catch
            Return False
        End Try
    End Function
End Class

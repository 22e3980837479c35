' Manages a list of CIT address records with a two-way cursor. getData runs the given query
' through the business layer for a year and shows row 0 in Data_CITAddress, the Move and Init
' functions reposition the cursor, and addCITAddress and RemoveCITAddress grow or shrink the list.
' Insert returns the business layer's result for the whole list, and Delete acts on compID only.
Imports Entity
Imports BLL
Public Class CTRL_CITAddress

    Dim bll_CITAddress As New BLL.BLL_CITAdddress
    Private alist_CITAddress As New ArrayList
    Public Data_CITAddress As New Entity.Entity_CITAddress
    Dim row_CITAddress As Double

    Sub getData(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal DatabaseName As String)
        row_CITAddress = 0
        bll_CITAddress.getData(SqlQry, Fyear, alist_CITAddress, DatabaseName)

        Try
            ' With no rows returned, Data_CITAddress becomes a new, empty record.
            Data_CITAddress = alist_CITAddress.Item(row_CITAddress)
        Catch ex As Exception
            Data_CITAddress = New Entity.Entity_CITAddress
        End Try

    End Sub

    Function Insert(ByVal Fyear As Integer, ByVal DatabaseName As String) As Boolean
        Return New BLL_CITAdddress().Insert(Fyear, alist_CITAddress, DatabaseName)
    End Function

    Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
        Dim bll As New BLL_CITAdddress
        bll.Delete(compID, DatabaseName)

    End Sub

    Function CountCITAddress() As Double
        Dim cmt As Double
        Try
            cmt = alist_CITAddress.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function RemoveCITAddress() As Boolean
        Try
            ' Removes the record at the cursor without moving the cursor. The next record shifts
            ' into that index, while Data_CITAddress still holds the removed one until the cursor
            ' is moved or reset.
            alist_CITAddress.RemoveAt(row_CITAddress)
            Return True
        Catch
            Return False
        End Try
    End Function

    Function MoveNextCITAddress() As Boolean
        Try
            row_CITAddress = row_CITAddress + 1
            Data_CITAddress = alist_CITAddress.Item(row_CITAddress)
            Return True
        Catch
            Return False
        End Try
    End Function

    Function MovePreviousCITAddress() As Boolean
        Try
            row_CITAddress = row_CITAddress - 1
            ' The index is clamped at 0, so at row 0 this reloads the first record and returns
            ' True. On an empty list the read fails and it returns False.
            If row_CITAddress < 0 Then
                row_CITAddress = 0
            End If
            Data_CITAddress = alist_CITAddress.Item(row_CITAddress)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addCITAddress()
        alist_CITAddress.Add(Data_CITAddress)
        Data_CITAddress = New Entity.Entity_CITAddress
    End Sub

    Function InitCITAddress() As Boolean
        Try
            row_CITAddress = 0
            Try
                Data_CITAddress = alist_CITAddress.Item(row_CITAddress)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function

End Class

' Keeps customized head records for an employee, head, parent and year in a list with a forward
' cursor. getData loads it through the business layer and shows row 0 in Data_CustomizeHead,
' MoveNextCustomizeHead and InitCustomizeHead reposition the cursor, and addCustomizeHead appends
' the edited record. Insert hands the whole list to the business layer, and Delete removes by the
' same four keys as the lookup, leaving the list untouched.
Imports Entity
Imports BLL
Public Class CTRL_CustomizeHead

    Dim bll_CustomizeHead As New BLL.BLL_CustomizeHead
    Private alist_CustomizeHead As New ArrayList
    Public Data_CustomizeHead As New Entity.CustomizeHead
    ''' <summary>
    ''' Cursor index into alist_CustomizeHead; getData and InitCustomizeHead set it back to 0.
    ''' </summary>
    Dim row_CustomizeHead As Double

    Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        row_CustomizeHead = 0
        bll_CustomizeHead.GetdataCustomizeHead(EmployeeID, HeadID, ParentID, FYear, alist_CustomizeHead, DatabaseName)
        Try
            ' When nothing is fetched, the index error is ignored and Data_CustomizeHead becomes a
            ' new, empty record.
            Data_CustomizeHead = alist_CustomizeHead.Item(row_CustomizeHead)
        Catch ex As Exception
            Data_CustomizeHead = New Entity.CustomizeHead

        End Try
    End Sub

    Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_CustomizeHead
        bll.InsertCustomizeHead(FYear, alist_CustomizeHead, DatabaseName)
    End Sub

    Sub Update(ByVal DatabaseName As String)
    End Sub

    Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_CustomizeHead
        bll.Delete(EmployeeID, HeadID, ParentID, FYear, DatabaseName)
    End Sub

    Function CountCustomizeHead() As Double
        Dim cmt As Double
        Try
            cmt = alist_CustomizeHead.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function MoveNextCustomizeHead() As Boolean
        Try
            ' With 2 records and the cursor at 0, the first call loads row 1 and returns True. The
            ' second fails at row 2 and returns False, leaving the cursor at 2.
            row_CustomizeHead = row_CustomizeHead + 1
            Data_CustomizeHead = alist_CustomizeHead.Item(row_CustomizeHead)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addCustomizeHead()
        alist_CustomizeHead.Add(Data_CustomizeHead)
        Data_CustomizeHead = New Entity.CustomizeHead
    End Sub

    Function InitCustomizeHead() As Boolean
        Try
            row_CustomizeHead = 0
            Try
                Data_CustomizeHead = alist_CustomizeHead.Item(row_CustomizeHead)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function

End Class

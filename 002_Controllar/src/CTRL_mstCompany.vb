' Manages company master records together with their extension records, held in two ArrayLists
' that the BLL fills in one getData call. Insert and Update hand both lists to the BLL and return
' its Boolean result. Only the master list has navigation: next, previous, absolute and last moves
' plus removal at the cursor. The extension list is only read at row 0 by getData and appended to
' by addmstCompanyExt.
Imports Entity
Imports BLL
Public Class CTRL_mstCompany
    Dim bll_mstCompany As New BLL_mstCompany
    Dim alist_mstCompany As New ArrayList
    Public Data_mstCompany As New Entity.mstCompany
    ''' <summary>
    ''' Zero-based cursors into the two lists. row_MstCompanyExt is only ever set to 0, in getData.
    ''' </summary>
    Dim row_mstCompany, row_MstCompanyExt As Double
    Dim alist_MstCompanyExt As New ArrayList
    Public Data_MstCompanyExt As New Entity.MstCompanyExt
    Public Sub getData(ByVal CompanyId As Integer, ByVal DatabaseName As String)
        Me.row_mstCompany = 0
        Me.row_MstCompanyExt = 0
        Me.bll_mstCompany.GetdatamstCompany(CompanyId, Me.alist_mstCompany, Me.alist_MstCompanyExt, DatabaseName)
        Try
            ' Each list is read in its own Try, so an empty extension list does not stop the
            ' master row loading. An empty list gives a new, empty object.
            Me.Data_mstCompany = Me.alist_mstCompany.Item(Me.row_mstCompany)
        Catch ex As Exception
            Me.Data_mstCompany = New Entity.mstCompany

        End Try
        Try
            Me.Data_MstCompanyExt = Me.alist_MstCompanyExt.Item(Me.row_MstCompanyExt)
        Catch ex As Exception
            Me.Data_MstCompanyExt = New Entity.MstCompanyExt

        End Try
    End Sub
    Public Function GetCompanyMaxID(ByVal DatabaseName As String) As Integer
        Dim objbll_mstCopmany As New BLL_mstCompany
        GetCompanyMaxID = objbll_mstCopmany.GetCompanyMaxID(DatabaseName)
    End Function
    ''' <summary>
    ''' Sends both buffers in one call. The caller is expected to have staged matching entries with
    ''' addmstCompany and addmstCompanyExt beforehand.
    ''' </summary>
    Public Function Insert(ByVal FYear As Double, ByVal DatabaseName As String) As Boolean
        Dim objbll_mstCopmany As New BLL_mstCompany
        Insert = objbll_mstCopmany.InsertmstCompany(FYear, Me.alist_mstCompany, Me.alist_MstCompanyExt, DatabaseName)
    End Function
    Public Function Update(ByVal FYear As Double, ByVal DatabaseName As String, ByVal CompanyID As String) As Boolean
        Dim objbll_mstCopmany As New BLL_mstCompany
        Update = objbll_mstCopmany.UpdatemstCompany(FYear, Me.alist_mstCompany, Me.alist_MstCompanyExt, CompanyID, DatabaseName)
    End Function
    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
        Dim objbll_mstCopmany As New BLL_mstCompany
    End Sub
    Public Function CountmstCompany() As Double
        Try
            CountmstCompany = Me.alist_mstCompany.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Removes the item at the cursor without moving the cursor or reloading Data_mstCompany. The
    ''' next item shifts into that index. For example, removing at row 1 of three items leaves the
    ''' old row 2 at row 1. Returns False if the cursor is past the end.
    ''' </summary>
    Public Function RemovemstCompany() As Boolean
        Try
            Me.alist_mstCompany.RemoveAt(Me.row_mstCompany)
            RemovemstCompany = True
        Catch ex As Exception
            RemovemstCompany = False
        End Try
    End Function
    Public Function MoveNextmstCompany() As Boolean
        Try
            Me.row_mstCompany = Me.row_mstCompany + 1
            Me.Data_mstCompany = Me.alist_mstCompany.Item(Me.row_mstCompany)
            MoveNextmstCompany = True
        Catch ex As Exception
            MoveNextmstCompany = False
        End Try
    End Function
    ''' <summary>
    ''' The cursor is clamped at 0. From row 0 it goes to -1 and back to 0, reloads the first record
    ''' and still returns True, so True does not mean the cursor moved. An empty list throws and
    ''' returns False.
    ''' </summary>
    Public Function MovePreviousmstCompany() As Boolean
        Try
            Me.row_mstCompany = Me.row_mstCompany - 1
            If row_mstCompany < 0 Then
                Me.row_mstCompany = 0
            End If
            Me.Data_mstCompany = Me.alist_mstCompany.Item(Me.row_mstCompany)
            MovePreviousmstCompany = True
        Catch ex As Exception
            MovePreviousmstCompany = False
        End Try
    End Function
    Public Sub addmstCompany()
        Me.alist_mstCompany.Add(Me.Data_mstCompany)
        Me.Data_mstCompany = New Entity.mstCompany
    End Sub
    Public Sub addmstCompanyExt()
        Me.alist_MstCompanyExt.Add(Me.Data_MstCompanyExt)
        Me.Data_MstCompanyExt = New Entity.MstCompanyExt
    End Sub
    ''' <summary>
    ''' Loads the item at the given row but leaves row_mstCompany unchanged. With the cursor at 0,
    ''' MoveAbsolute(3) followed by MoveNext loads row 1, not row 4.
    ''' </summary>
    Public Function MoveAbsolutemstCompany(ByVal row As Double) As Boolean
        Try
            Me.Data_mstCompany = Me.alist_mstCompany.Item(row)
            MoveAbsolutemstCompany = True
        Catch ex As Exception
            MoveAbsolutemstCompany = False
        End Try
    End Function
    ''' <summary>
    ''' Reads index Count - 1 and does not move the cursor either. On an empty list this is
    ''' Item(-1), which throws and returns False.
    ''' </summary>
    Public Function MoveLastmstCompany() As Boolean

        Try
            Me.Data_mstCompany = Me.alist_mstCompany.Item(Me.alist_mstCompany.Count - 1)
            MoveLastmstCompany = True
        Catch ex As Exception
            MoveLastmstCompany = False
        End Try
    End Function
    ''' <summary>
    ''' Sets the master cursor back to 0 only. A failed read is swallowed, so the call returns True
    ''' even for an empty list.
    ''' </summary>
    Public Function InitmstCompany() As Boolean
        Try
            Me.row_mstCompany = 0
            Try
                Me.Data_mstCompany = Me.alist_mstCompany.Item(Me.row_mstCompany)
            Catch ex As Exception

            End Try

            InitmstCompany = True
        Catch ex As Exception
            InitmstCompany = False
        End Try
    End Function
End Class

' Buffers movable asset records in an ArrayList, with Data_MovableAsset as the record under the
' cursor. getData loads the list through the BLL for an employee, head, financial year and
' AYearFrom date, and sets the cursor to row 0. MoveNext and Init move the cursor through the
' list, while Insert and Delete go straight to the BLL.
Imports Entity
Imports BLL
Public Class CTRL_MovableAsset
    Dim bll_MovableAsset As New BLL_MovableAsset
    Dim alist_MovableAsset As New ArrayList
    Public Data_MovableAsset As New MovableAsset
    Dim row_MovableAsset As Double
    ''' <summary>
    ''' The list is passed by reference to the BLL, which fills it. The cursor is set to 0 first, so
    ''' the read below takes the first returned record.
    ''' </summary>
    Public Sub getData(ByVal EmployeeID As Int32, _
                           ByVal HeadID As Int32, _
                           ByVal FYear As Integer, _
                           ByVal AYearFrom As Date, _
                           ByVal DatabaseName As String)
        Me.row_MovableAsset = 0
        bll_MovableAsset.GetdataMovableAsset(EmployeeID, HeadID, FYear, AYearFrom, Me.alist_MovableAsset, DatabaseName)
        Try
            ' An empty result throws on Item(0), and Data_MovableAsset gets a new, empty object.
            Me.Data_MovableAsset = Me.alist_MovableAsset.Item(Me.row_MovableAsset)
        Catch ex As Exception
            Me.Data_MovableAsset = New MovableAsset

        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MovableAsset As New BLL_MovableAsset
        objbll_MovableAsset.InsertMovableAsset(FYear, Me.alist_MovableAsset, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    ''' <summary>
    ''' Deletes by the same four keys used for reading. The list, the cursor and Data_MovableAsset
    ''' are not changed here.
    ''' </summary>
    Public Sub Delete(ByVal EmployeeID As Int32, _
                     ByVal HeadID As Int32, _
                     ByVal FYear As Int32, _
                     ByVal AYearFrom As Date, _
                        ByVal DatabaseName As String)
        Dim objbll_MovableAsset As New BLL_MovableAsset
        objbll_MovableAsset.DeleteMovableAsset(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMovableAsset() As Double
        Try
            CountMovableAsset = Me.alist_MovableAsset.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Advances then reads. From row 0 in a one-item list, row 1 throws, so the call returns False
    ''' at once and leaves the cursor at 1.
    ''' </summary>
    Public Function MoveNextMovableAsset() As Boolean
        Try
            Me.row_MovableAsset = Me.row_MovableAsset + 1
            Me.Data_MovableAsset = Me.alist_MovableAsset.Item(Me.row_MovableAsset)
            MoveNextMovableAsset = True
        Catch ex As Exception
            MoveNextMovableAsset = False
        End Try
    End Function
    Public Sub addMovableAsset()
        Me.alist_MovableAsset.Add(Me.Data_MovableAsset)
        Me.Data_MovableAsset = New MovableAsset
    End Sub
    ''' <summary>
    ''' Puts the cursor back at 0. A failed read of an empty list is swallowed, so this still
    ''' returns True and Data_MovableAsset is not replaced.
    ''' </summary>
    Public Function InitMovableAsset() As Boolean
        Try
            Me.row_MovableAsset = 0
            Try
                Me.Data_MovableAsset = Me.alist_MovableAsset.Item(Me.row_MovableAsset)
            Catch ex As Exception

            End Try
            InitMovableAsset = True
        Catch ex As Exception
            InitMovableAsset = False
        End Try
    End Function
End Class

' Buffers monthly head records for one employee, head and financial year in an ArrayList, with
' Data_MonthlyHeads as the current record. getData loads the list through the BLL and sets the
' cursor to row 0, and MoveNext and Init read from that cursor. New records are built in
' Data_MonthlyHeads, appended with addMonthlyHeads and sent together by Insert.
Imports Entity
Imports BLL
Public Class CTRL_MonthlyHeads
    Dim bll_MonthlyHeads As New BLL_MonthlyHeads
    ''' <summary>
    ''' Shared by getData, which passes it to the BLL to be filled, by addMonthlyHeads and by
    ''' Insert. getData does not clear it itself.
    ''' </summary>
    Dim alist_MonthlyHeads As New ArrayList
    Public Data_MonthlyHeads As New MonthlyHeads
    Dim row_MonthlyHeads As Double
    Public Sub getData(ByVal EmployeeID As Int32, _
                           ByVal HeadID As Int32, _
                           ByVal FYear As Integer, _
                           ByVal DatabaseName As String)
        Me.row_MonthlyHeads = 0
        bll_MonthlyHeads.GetdataMonthlyHeads(EmployeeID, HeadID, FYear, Me.alist_MonthlyHeads, DatabaseName)
        Try
            ' With no rows, Item(0) throws, and the catch puts a new, empty Data_MonthlyHeads in
            ' place.
            Me.Data_MonthlyHeads = Me.alist_MonthlyHeads.Item(Me.row_MonthlyHeads)
        Catch ex As Exception
            Me.Data_MonthlyHeads = New MonthlyHeads

        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MonthlyHeads As New BLL_MonthlyHeads
        objbll_MonthlyHeads.InsertMonthlyHeads(FYear, Me.alist_MonthlyHeads, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim objbll_MonthlyHeads As New BLL_MonthlyHeads
    End Sub
    ''' <summary>
    ''' Deletes by key through a fresh BLL object. The buffered list and the cursor are left
    ''' untouched, so a record already loaded stays in the list.
    ''' </summary>
    Public Sub Delete(ByVal EmployeeID As Int32, _
                      ByVal HeadID As Int32, _
                      ByVal FYear As Int32, _
                        ByVal DatabaseName As String)
        Dim objbll_MonthlyHeads As New BLL_MonthlyHeads
        objbll_MonthlyHeads.DeleteMonthlyHeads(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub
    Public Function CountMonthlyHeads() As Double
        Try
            CountMonthlyHeads = Me.alist_MonthlyHeads.Count
        Catch ex As Exception

        End Try
    End Function
    Public Function MoveNextMonthlyHeads() As Boolean
        Try
            Me.row_MonthlyHeads = Me.row_MonthlyHeads + 1
            Me.Data_MonthlyHeads = Me.alist_MonthlyHeads.Item(Me.row_MonthlyHeads)
            MoveNextMonthlyHeads = True
        Catch ex As Exception
            MoveNextMonthlyHeads = False
        End Try
    End Function
    ''' <summary>
    ''' Appends the current object by reference and then puts a new object in the field. Later edits
    ''' to Data_MonthlyHeads therefore go to the new object and not to the one already in the list.
    ''' </summary>
    Public Sub addMonthlyHeads()
        Me.alist_MonthlyHeads.Add(Me.Data_MonthlyHeads)
        Me.Data_MonthlyHeads = New MonthlyHeads
    End Sub
    Public Function InitMonthlyHeads() As Boolean
        Try
            Me.row_MonthlyHeads = 0
            Try
                Me.Data_MonthlyHeads = Me.alist_MonthlyHeads.Item(Me.row_MonthlyHeads)
            Catch ex As Exception

            End Try
            InitMonthlyHeads = True
        Catch ex As Exception
            InitMonthlyHeads = False
        End Try
    End Function
End Class

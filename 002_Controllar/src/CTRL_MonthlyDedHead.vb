' Keeps monthly deduction head records in an in-memory ArrayList with a current-record field and
' hands them to the BLL layer. getData has the BLL fill the list and sets the cursor to the first
' record. MoveNext then walks the list, copying each item into Data_MonthlyDedHead. To save, the
' caller fills Data_MonthlyDedHead, calls addMonthlyDedHead once per record, then calls Insert
' with the whole list.
Imports Entity
Imports BLL
Public Class CTRL_MonthlyDedHead
    Dim bll_MonthlyDedHead As New BLL_MonthlyDedHead
    Dim alist_MonthlyDedHead As New ArrayList
    Public Data_MonthlyDedHead As New MonthlyDedHead
    ''' <summary>
    ''' Zero-based cursor into the list. It is held as a Double and converted to an Integer index
    ''' when passed to Item.
    ''' </summary>
    Dim row_MonthlyDedHead As Double
    Public Sub getData(ByVal EmployeeID As Int32,
                           ByVal HeadID As Int32,
                           ByVal ParentID As Int32, ByVal Fyear As Integer, ByVal DatabaseName As String)
        Me.row_MonthlyDedHead = 0
        bll_MonthlyDedHead.GetdataMonthlyDedHead(EmployeeID, HeadID, ParentID, Fyear, Me.alist_MonthlyDedHead, DatabaseName)
        Try
            ' An empty result makes Item(0) throw, and the catch sets a new, empty
            ' Data_MonthlyDedHead.
            Me.Data_MonthlyDedHead = Me.alist_MonthlyDedHead.Item(Me.row_MonthlyDedHead)
        Catch ex As Exception
            Me.Data_MonthlyDedHead = New MonthlyDedHead

        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MonthlyDedHead As New BLL_MonthlyDedHead
        objbll_MonthlyDedHead.InsertMonthlyDedHead(FYear, Me.alist_MonthlyDedHead, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim objbll_MonthlyDedHead As New BLL_MonthlyDedHead
    End Sub
    Public Sub Delete(ByVal EmployeeID As Int32, _
                        ByVal HeadID As Int32, _
                        ByVal ParentID As Int32, _
                        ByVal Fyear As Int32, _
                        ByVal DatabaseName As String)
        Dim objbll_MonthlyDedHead As New BLL_MonthlyDedHead
        objbll_MonthlyDedHead.Delete(EmployeeID, HeadID, ParentID, Fyear, DatabaseName)
    End Sub
    Public Function CountMonthlyDedHead() As Double
        Try
            CountMonthlyDedHead = Me.alist_MonthlyDedHead.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' The cursor moves before the read. With three items and the cursor at 0, two calls give rows
    ''' 1 and 2 and return True. The third tries row 3, throws and returns False, and the cursor
    ''' stays at 3 until getData or Init sets it back to 0.
    ''' </summary>
    Public Function MoveNextMonthlyDedHead() As Boolean
        Try
            Me.row_MonthlyDedHead = Me.row_MonthlyDedHead + 1
            Me.Data_MonthlyDedHead = Me.alist_MonthlyDedHead.Item(Me.row_MonthlyDedHead)
            MoveNextMonthlyDedHead = True
        Catch ex As Exception
            MoveNextMonthlyDedHead = False
        End Try
    End Function
    Public Sub addMonthlyDedHead()
        Me.alist_MonthlyDedHead.Add(Me.Data_MonthlyDedHead)
        Me.Data_MonthlyDedHead = New MonthlyDedHead
    End Sub
    ''' <summary>
    ''' The inner catch swallows a failed read, so this returns True even for an empty list. In that
    ''' case Data_MonthlyDedHead keeps whatever object it already held.
    ''' </summary>
    Public Function InitMonthlyDedHead() As Boolean
        Try
            Me.row_MonthlyDedHead = 0
            Try
                Me.Data_MonthlyDedHead = Me.alist_MonthlyDedHead.Item(Me.row_MonthlyDedHead)
            Catch ex As Exception

            End Try
            InitMonthlyDedHead = True
        Catch ex As Exception
            InitMonthlyDedHead = False
        End Try
    End Function
End Class

' Works with one employee's GratuityCalculator records for a head and year through an in-memory
' list and a public current-record field, Data_GratuityCalculator. getData fills the list from the
' data layer and selects row 0. MoveNextGratuityCalculator advances and InitGratuityCalculator
' returns to the start. New records are prepared in Data_GratuityCalculator, queued with
' addGratuityCalculator, and saved together by Insert.
Imports BLL
Imports Entity

Public Class CTRL_GratuityCalculator

    Private bll_GratuityCalculator As New BLL_GratuityCalculator
    Private alist_GratuityCalculator As New ArrayList
    Public Data_GratuityCalculator As New GratuityCalculator
    ''' <summary>
    ''' Row cursor stored as a Double but used as an Integer list index. It is only ever set to 0 or
    ''' increased by 1.
    ''' </summary>
    Private row_GratuityCalculator As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        row_GratuityCalculator = 0
        ' The data layer adds rows to this exact list, so afterwards alist_GratuityCalculator
        ' holds them for the other methods.
        bll_GratuityCalculator.GetdataGratuityCalculator(EmployeeID, HeadID, FYear, alist_GratuityCalculator, DatabaseName)
        Try
            ' When no rows come back, the out-of-range error is swallowed and a new, empty
            ' Data_GratuityCalculator becomes current.
            Data_GratuityCalculator = alist_GratuityCalculator.Item(row_GratuityCalculator)
        Catch ex As Exception
            Data_GratuityCalculator = New GratuityCalculator
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_GratuityCalculator As New BLL_GratuityCalculator
        ' Passes the list as it stands: rows loaded by getData plus those queued by
        ' addGratuityCalculator. Data_GratuityCalculator is not sent unless it was added.
        bll_GratuityCalculator.InsertGratuityCalculator(FYear, alist_GratuityCalculator, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

        Dim bll As New BLL_MonthlyHeads

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_GratuityCalculator As New BLL_GratuityCalculator
        ' Removes stored rows by employee, head and year. The in-memory list and cursor are left
        ' as they were.
        bll_GratuityCalculator.DeleteGratuityCalculator(EmployeeID, HeadID, FYear, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountGratuityCalculator() As Double

        Try
            CountGratuityCalculator = alist_GratuityCalculator.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextGratuityCalculator() As Boolean

        Try
            ' After getData on 2 rows, row is 0. This call makes it 1, reads the second row and
            ' returns True. A further call makes it 2, Item throws, and False comes back with
            ' Data_GratuityCalculator unchanged.
            row_GratuityCalculator = row_GratuityCalculator + 1
            Data_GratuityCalculator = alist_GratuityCalculator.Item(row_GratuityCalculator)
            MoveNextGratuityCalculator = True
        Catch ex As Exception
            MoveNextGratuityCalculator = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addGratuityCalculator()

        alist_GratuityCalculator.Add(Data_GratuityCalculator)
        ' The next record therefore starts from a new, default object.
        Data_GratuityCalculator = New GratuityCalculator

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitGratuityCalculator() As Boolean

        Try
            row_GratuityCalculator = 0
            Try
                ' Reading row 0 of an empty list throws; the error is swallowed and the current
                ' record stays as it was.
                Data_GratuityCalculator = alist_GratuityCalculator.Item(row_GratuityCalculator)
            Catch ex As Exception
            End Try
            ' The outer Try holds nothing that can throw, so the result is True every time and
            ' doesn't show whether a row exists.
            InitGratuityCalculator = True
        Catch ex As Exception
            InitGratuityCalculator = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class

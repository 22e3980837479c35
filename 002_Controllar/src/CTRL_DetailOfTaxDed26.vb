' Loads, walks and saves one employee's tax-deduction detail rows for a head, year and
' assessment-year start. The rows sit in an in-memory list, and the current row is held in the
' public Data_DetailOfTaxDed26 field. getData fills the list and selects row 0, and
' MoveNextDetailOfTaxDed26 and InitDetailOfTaxDed26 move the cursor. addDetailOfTaxDed26 queues
' edited records, which Insert then writes. Check26TableUpdated is a separate yes/no check that
' doesn't touch the list.
Imports BLL
Imports Entity

Public Class CTRL_DetailOfTaxDed26

    Private bll_DetailOfTaxDed26 As New BLL_DetailOfTaxDed26
    Private alist_DetailOfTaxDed26 As New ArrayList
    Public Data_DetailOfTaxDed26 As New DetailOfTaxDed26
    ''' <summary>
    ''' Current position in alist_DetailOfTaxDed26. getData and InitDetailOfTaxDed26 reset it to 0,
    ''' and it only grows by 1, so it is always a whole number.
    ''' </summary>
    Private row_DetailOfTaxDed26 As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)

        row_DetailOfTaxDed26 = 0
        ' The same list object is filled in place, so its rows become visible to the count and
        ' cursor methods.
        bll_DetailOfTaxDed26.GetdataDetailOfTaxDed26(EmployeeID, HeadID, FYear, AYearFrom, alist_DetailOfTaxDed26, DatabaseName)
        Try
            ' An empty result makes Item(0) throw. The error is swallowed and a new, empty
            ' Data_DetailOfTaxDed26 becomes current.
            Data_DetailOfTaxDed26 = alist_DetailOfTaxDed26.Item(row_DetailOfTaxDed26)
        Catch ex As Exception
            Data_DetailOfTaxDed26 = New DetailOfTaxDed26
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    '26Q Check Table Updated or not
    '------------------------------------------------------------------------------------
    Public Function Check26TableUpdated() As Boolean
        Try
            ' Any exception from the check is turned into False, so False means either that the
            ' table is not updated or that the check failed.
            Check26TableUpdated = New BLL_DetailOfTaxDed26().Check26TableUpdated()
        Catch ex As Exception
            Check26TableUpdated = False
        End Try
    End Function
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_DetailOfTaxDed26 As New BLL_DetailOfTaxDed26
        ' The local instance here, not the field, does the write, and all records queued by
        ' addDetailOfTaxDed26 go in one call.
        bll_DetailOfTaxDed26.InsertDetailOfTaxDed26(FYear, alist_DetailOfTaxDed26, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

        Dim bll As New BLL_MonthlyHeads

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)

        Dim bll_DetailOfTaxDed26 As New BLL_DetailOfTaxDed26
        ' Like getData, the data layer keys the row by its ID (passed as EmployeeID).
        bll_DetailOfTaxDed26.DeleteDetailOfTaxDed26(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountDetailOfTaxDed26() As Double

        Try
            CountDetailOfTaxDed26 = alist_DetailOfTaxDed26.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextDetailOfTaxDed26() As Boolean

        Try
            ' The cursor moves first. With 2 rows, the first call reads row 1 and returns True.
            ' The next call tries row 2, fails and returns False, leaving the cursor at 2 and
            ' Data_DetailOfTaxDed26 on row 1.
            row_DetailOfTaxDed26 = row_DetailOfTaxDed26 + 1
            Data_DetailOfTaxDed26 = alist_DetailOfTaxDed26.Item(row_DetailOfTaxDed26)
            MoveNextDetailOfTaxDed26 = True
        Catch ex As Exception
            MoveNextDetailOfTaxDed26 = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addDetailOfTaxDed26()

        alist_DetailOfTaxDed26.Add(Data_DetailOfTaxDed26)
        ' A new object means the next record begins empty rather than carrying the values just
        ' queued.
        Data_DetailOfTaxDed26 = New DetailOfTaxDed26

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitDetailOfTaxDed26() As Boolean

        Try
            row_DetailOfTaxDed26 = 0
            Try
                ' With no rows, the error is dropped and Data_DetailOfTaxDed26 is left as it was.
                Data_DetailOfTaxDed26 = alist_DetailOfTaxDed26.Item(row_DetailOfTaxDed26)
            Catch ex As Exception
            End Try
            ' Nothing in the outer Try can throw, so this returns True even for an empty list;
            ' CountDetailOfTaxDed26 tells whether any rows exist.
            InitDetailOfTaxDed26 = True
        Catch ex As Exception
            InitDetailOfTaxDed26 = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class

' Keeps one employee's Ded80GG records for a year in an in-memory list and shows one record at a
' time through the public Data_Ded80GG field. getData loads the list and makes row 0 current,
' MoveNextDed80GG steps forward, and InitDed80GG rewinds. To save, callers fill Data_Ded80GG, call
' addDed80GG for each record, and then call Insert to send the whole list.
Imports BLL
Imports Entity

Public Class CTRL_Ded80GG

    Private bll_Ded80GG As New BLL_Ded80GG
    Private alist_Ded80GG As New ArrayList
    Public Data_Ded80GG As New Ded80GG
    ''' <summary>
    ''' Cursor into alist_Ded80GG. It only ever holds whole numbers, so converting it to the Integer
    ''' index that Item needs is exact.
    ''' </summary>
    Private row_Ded80GG As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        row_Ded80GG = 0
        ' The list object itself is passed, so rows the data layer adds end up in alist_Ded80GG
        ' for the cursor methods.
        bll_Ded80GG.GetdataDed80GG(EmployeeID, FYear, alist_Ded80GG, DatabaseName)
        Try
            ' On an empty list Item(0) throws and the error is swallowed, so Data_Ded80GG becomes
            ' a new, empty record.
            Data_Ded80GG = alist_Ded80GG.Item(row_Ded80GG)
        Catch ex As Exception
            Data_Ded80GG = New Ded80GG
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_Ded80GG As New BLL_Ded80GG
        ' Sends the whole list in one call. Data_Ded80GG is saved only if addDed80GG has put it in
        ' the list.
        bll_Ded80GG.InsertDed80GG(FYear, alist_Ded80GG, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

        Dim bll As New BLL_MonthlyHeads

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_Ded80GG As New BLL_Ded80GG
        bll_Ded80GG.DeleteDed80GG(EmployeeID, FYear, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountDed80GG() As Double

        Try
            CountDed80GG = alist_Ded80GG.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextDed80GG() As Boolean

        Try
            ' Advances before reading, so the first call after getData lands on row 1. With 3 rows
            ' it returns True twice; the third call tries row 3, returns False, and Data_Ded80GG
            ' stays on the last row.
            row_Ded80GG = row_Ded80GG + 1
            Data_Ded80GG = alist_Ded80GG.Item(row_Ded80GG)
            MoveNextDed80GG = True
        Catch ex As Exception
            MoveNextDed80GG = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addDed80GG()

        alist_Ded80GG.Add(Data_Ded80GG)
        ' The next record starts from a fresh object instead of carrying the values just added.
        Data_Ded80GG = New Ded80GG

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitDed80GG() As Boolean

        Try
            row_Ded80GG = 0
            Try
                ' On an empty list the error is ignored and Data_Ded80GG keeps its previous value,
                ' whereas getData resets it.
                Data_Ded80GG = alist_Ded80GG.Item(row_Ded80GG)
            Catch ex As Exception
            End Try
            InitDed80GG = True
        Catch ex As Exception
            InitDed80GG = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class

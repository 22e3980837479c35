' Holds the HeadOptions rows for an employee, head and year in an in-memory list, with the row in
' focus exposed as the public Data_HeadOptions. getData loads through the data layer and selects
' the first row. MoveNextHeadOptions moves forward and InitHeadOptions resets to the first row.
' Insert writes the whole list, which addHeadOptions extends one record at a time.
Imports BLL
Imports Entity

Public Class CTRL_HeadOptions

    Private bll_HeadOptions As New BLL_HeadOptions
    Private alist_HeadOptions As New ArrayList
    Public Data_HeadOptions As New HeadOptions
    ''' <summary>
    ''' Zero-based position of Data_HeadOptions in alist_HeadOptions. It holds whole numbers only,
    ''' so the Integer conversion for Item is exact.
    ''' </summary>
    Private row_HeadOptions As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        row_HeadOptions = 0
        ' Passing the list object lets the data layer fill alist_HeadOptions directly.
        bll_HeadOptions.GetdataHeadOptions(EmployeeID, HeadID, FYear, alist_HeadOptions, DatabaseName)
        Try
            ' If nothing is loaded, Item(0) throws and the error is swallowed, and a new, empty
            ' Data_HeadOptions becomes current.
            Data_HeadOptions = alist_HeadOptions.Item(row_HeadOptions)
        Catch ex As Exception
            Data_HeadOptions = New HeadOptions
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_HeadOptions As New BLL_HeadOptions
        ' This method-local BLL_HeadOptions, not the class field, inserts every listed record.
        bll_HeadOptions.InsertHeadOptions(FYear, alist_HeadOptions, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

        Dim bll_HeadOptions As New BLL_HeadOptions

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_HeadOptions As New BLL_HeadOptions
        ' Deletes by employee, head and year through a new instance; alist_HeadOptions still holds
        ' any loaded rows afterwards.
        bll_HeadOptions.DeleteHeadOptions(EmployeeID, HeadID, FYear, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountHeadOptions() As Double

        Try
            ' If this fails, the result is left at its default, 0.
            CountHeadOptions = alist_HeadOptions.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextHeadOptions() As Boolean

        Try
            ' Because the increment comes first, callers should handle the current row before
            ' calling this. With 4 rows, three calls return True (rows 1 to 3) and the fourth
            ' returns False.
            row_HeadOptions = row_HeadOptions + 1
            Data_HeadOptions = alist_HeadOptions.Item(row_HeadOptions)
            MoveNextHeadOptions = True
        Catch ex As Exception
            MoveNextHeadOptions = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addHeadOptions()

        alist_HeadOptions.Add(Data_HeadOptions)
        ' Replaced so that the following record starts from a default HeadOptions.
        Data_HeadOptions = New HeadOptions

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitHeadOptions() As Boolean

        Try
            row_HeadOptions = 0
            Try
                ' If the list is empty, the thrown error is ignored and Data_HeadOptions keeps its
                ' last value.
                Data_HeadOptions = alist_HeadOptions.Item(row_HeadOptions)
            Catch ex As Exception
            End Try
            ' True is returned whether or not a row was read, so check CountHeadOptions for an
            ' empty list.
            InitHeadOptions = True
        Catch ex As Exception
            InitHeadOptions = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class

' Caches one employee's GasWaterElec rows for a head, year and assessment-year start in an
' in-memory list, and shows the current row through the public Data_GasWaterElec field. getData
' loads the list and points at row 0, MoveNextGasWaterElec steps forward, and InitGasWaterElec
' rewinds. Records to be saved are gathered with addGasWaterElec and written together by Insert,
' so all adds must come before Insert.
Imports BLL
Imports Entity
Public Class CTRL_GasWaterElec

    Private bll_GasWaterElec As New BLL_GasWaterElec
    Private alist_GasWaterElec As New ArrayList
    Public Data_GasWaterElec As New GasWaterElec
    ''' <summary>
    ''' Index of the current row. getData or InitGasWaterElec must set it to 0 before
    ''' MoveNextGasWaterElec is used for a full pass.
    ''' </summary>
    Private row_GasWaterElec As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)

        row_GasWaterElec = 0
        ' Rows are added to the passed list object itself, which is what CountGasWaterElec and the
        ' cursor methods read.
        bll_GasWaterElec.GetdataGasWaterElec(EmployeeID, HeadID, FYear, AYearFrom, alist_GasWaterElec, DatabaseName)
        Try
            ' With no rows the read throws and is ignored, so Data_GasWaterElec becomes a new,
            ' empty record.
            Data_GasWaterElec = alist_GasWaterElec.Item(row_GasWaterElec)
        Catch ex As Exception
            Data_GasWaterElec = New GasWaterElec
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_GasWaterElec As New BLL_GasWaterElec
        bll_GasWaterElec.InsertGasWaterElec(FYear, alist_GasWaterElec, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

        Dim bll As New BLL_MonthlyHeads

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)

        Dim bll_GasWaterElec As New BLL_GasWaterElec
        ' Keyed by the same four values as getData; nothing in the in-memory list changes.
        bll_GasWaterElec.DeleteGasWaterElec(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountGasWaterElec() As Double

        Try
            ' If reading the count fails, 0 is returned, the default for the Double result.
            CountGasWaterElec = alist_GasWaterElec.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextGasWaterElec() As Boolean

        Try
            ' Incrementing before the read means the row shown by getData is not read again here.
            ' For example, at row 0 with 1 row loaded, the call tries row 1, returns False and
            ' keeps the current record.
            row_GasWaterElec = row_GasWaterElec + 1
            Data_GasWaterElec = alist_GasWaterElec.Item(row_GasWaterElec)
            MoveNextGasWaterElec = True
        Catch ex As Exception
            MoveNextGasWaterElec = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addGasWaterElec()

        alist_GasWaterElec.Add(Data_GasWaterElec)
        ' Replacing the object lets the caller fill the next record from default values.
        Data_GasWaterElec = New GasWaterElec

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitGasWaterElec() As Boolean

        Try
            row_GasWaterElec = 0
            Try
                ' An empty list makes this read throw; the error is ignored, so the current record
                ' is not reset.
                Data_GasWaterElec = alist_GasWaterElec.Item(row_GasWaterElec)
            Catch ex As Exception
            End Try
            InitGasWaterElec = True
        Catch ex As Exception
            InitGasWaterElec = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class

' Holds motor car records in an ArrayList and walks them through a cursor, with Data_MotorCar as
' the current record. Reads and deletes are keyed by employee, head, financial year and the
' AYearFrom date, all passed straight to the BLL. Records to save are staged with addMotorCar and
' sent in one Insert call.
Imports Entity
Imports BLL
Public Class CTRL_MotorCar
    Dim bll_MotorCar As New BLL_MotorCar
    Dim alist_MotorCar As New ArrayList
    Public Data_MotorCar As New MotorCar
    ''' <summary>
    ''' Zero-based position of Data_MotorCar in the list. getData and Init set it to 0, and only
    ''' MoveNext advances it.
    ''' </summary>
    Dim row_MotorCar As Double
    Public Sub getData(ByVal EmployeeID As Int32, _
                           ByVal HeadID As Int32, _
                           ByVal FYear As Integer, _
                           ByVal AYearFrom As Date, _
                           ByVal DatabaseName As String)
        Me.row_MotorCar = 0
        bll_MotorCar.GetdataMotorCar(EmployeeID, HeadID, FYear, AYearFrom, Me.alist_MotorCar, DatabaseName)
        Try
            ' An empty result throws here, and a new, empty Data_MotorCar is set.
            Me.Data_MotorCar = Me.alist_MotorCar.Item(Me.row_MotorCar)
        Catch ex As Exception
            Me.Data_MotorCar = New MotorCar

        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MotorCar As New BLL_MotorCar
        objbll_MotorCar.InsertMotorCar(FYear, Me.alist_MotorCar, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Int32, _
                     ByVal HeadID As Int32, _
                     ByVal FYear As Int32, _
                     ByVal AYearFrom As Date, _
                        ByVal DatabaseName As String)
        Dim objbll_MotorCar As New BLL_MotorCar
        objbll_MotorCar.DeleteMotorCar(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMotorCar() As Double
        Try
            CountMotorCar = Me.alist_MotorCar.Count
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Increments first and then reads. For example, with two items, a call from row 0 loads row 1
    ''' and returns True. The next call reaches row 2, throws, and returns False with the cursor
    ''' left at 2.
    ''' </summary>
    Public Function MoveNextMotorCar() As Boolean
        Try
            Me.row_MotorCar = Me.row_MotorCar + 1
            Me.Data_MotorCar = Me.alist_MotorCar.Item(Me.row_MotorCar)
            MoveNextMotorCar = True
        Catch ex As Exception
            MoveNextMotorCar = False
        End Try
    End Function
    Public Sub addMotorCar()
        Me.alist_MotorCar.Add(Me.Data_MotorCar)
        Me.Data_MotorCar = New MotorCar
    End Sub
    ''' <summary>
    ''' Rewinds to the first record for another pass after MoveNext has returned False. It reports
    ''' True even when the list is empty, and Data_MotorCar is then left unchanged.
    ''' </summary>
    Public Function InitMotorCar() As Boolean
        Try
            Me.row_MotorCar = 0
            Try
                Me.Data_MotorCar = Me.alist_MotorCar.Item(Me.row_MotorCar)
            Catch ex As Exception

            End Try
            InitMotorCar = True
        Catch ex As Exception
            InitMotorCar = False
        End Try
    End Function
End Class

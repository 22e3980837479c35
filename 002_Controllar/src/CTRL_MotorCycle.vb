' Stages motor cycle records in an ArrayList and exchanges them with the BLL layer. getData fills
' the list for an employee, head, year and AYearFrom date and loads row 0 into Data_MotorCycle.
' MoveNext steps forward from there. For saving, the caller fills Data_MotorCycle, calls
' addMotorCycle for each record and then calls Insert.
Imports Entity
Imports BLL
Public Class CTRL_MotorCycle
    Dim bll_MotorCycle As New BLL_MotorCycle
    ''' <summary>
    ''' ArrayList is a reference type, so records the BLL adds during getData land in this field.
    ''' Insert sends the same list back.
    ''' </summary>
    Dim alist_MotorCycle As New ArrayList
    Public Data_MotorCycle As New MotorCycle
    Dim row_MotorCycle As Double
    Public Sub getData(ByVal EmployeeID As Int32, _
                           ByVal HeadID As Int32, _
                           ByVal FYear As Integer, _
                           ByVal AYearFrom As Date, _
                           ByVal DatabaseName As String)
        Me.row_MotorCycle = 0
        bll_MotorCycle.GetdataMotorCycle(EmployeeID, HeadID, FYear, AYearFrom, Me.alist_MotorCycle, DatabaseName)
        Try
            ' No rows makes Item(0) throw. The catch sets a new, empty Data_MotorCycle.
            Me.Data_MotorCycle = Me.alist_MotorCycle.Item(Me.row_MotorCycle)
        Catch ex As Exception
            Me.Data_MotorCycle = New MotorCycle

        End Try
    End Sub
    ''' <summary>
    ''' Sends every record buffered in the list, whether it came from getData or from addMotorCycle,
    ''' together with FYear.
    ''' </summary>
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MotorCycle As New BLL_MotorCycle
        objbll_MotorCycle.InsertMotorCycle(FYear, Me.alist_MotorCycle, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Int32, _
                     ByVal HeadID As Int32, _
                     ByVal FYear As Int32, _
                     ByVal AYearFrom As Date, _
                        ByVal DatabaseName As String)
        Dim objbll_MotorCycle As New BLL_MotorCycle
        objbll_MotorCycle.DeleteMotorCycle(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMotorCycle() As Double
        Try
            CountMotorCycle = Me.alist_MotorCycle.Count
        Catch ex As Exception

        End Try
    End Function
    Public Function MoveNextMotorCycle() As Boolean
        Try
            Me.row_MotorCycle = Me.row_MotorCycle + 1
            Me.Data_MotorCycle = Me.alist_MotorCycle.Item(Me.row_MotorCycle)
            MoveNextMotorCycle = True
        Catch ex As Exception
            MoveNextMotorCycle = False
        End Try
    End Function
    ''' <summary>
    ''' Adds the object currently in Data_MotorCycle and replaces it with a new one. Each call
    ''' therefore appends a distinct record, even when the caller keeps editing the field.
    ''' </summary>
    Public Sub addMotorCycle()
        Me.alist_MotorCycle.Add(Me.Data_MotorCycle)
        Me.Data_MotorCycle = New MotorCycle
    End Sub
    Public Function InitMotorCycle() As Boolean
        Try
            Me.row_MotorCycle = 0
            Try
                Me.Data_MotorCycle = Me.alist_MotorCycle.Item(Me.row_MotorCycle)
            Catch ex As Exception

            End Try
            InitMotorCycle = True
        Catch ex As Exception
            InitMotorCycle = False
        End Try
    End Function
End Class

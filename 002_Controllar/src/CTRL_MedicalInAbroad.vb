' Controller for medical-abroad records. getData asks BLL_MedicalInAbroad to fill
' alist_MedicalInAbroad for an employee, head, year and start date, and the public
' Data_MedicalInAbroad field then mirrors the row at row_MedicalInAbroad. The UI reads rows by
' calling InitMedicalInAbroad, then MoveNextMedicalInAbroad until it returns False. It writes rows
' by filling the field, calling addMedicalInAbroad, and then calling Insert.
Imports Entity
Imports BLL
Public Class CTRL_MedicalInAbroad
    Dim bll_MedicalInAbroad As New BLL_MedicalInAbroad
    Dim alist_MedicalInAbroad As New ArrayList
    Public Data_MedicalInAbroad As New MedicalInAbroad

    ''' <summary>
    ''' Position in alist_MedicalInAbroad; VB converts this Double to Integer for Item.
    ''' </summary>
    Dim row_MedicalInAbroad As Double

    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_MedicalInAbroad = 0
        ' On an empty result Item(0) throws, so Data_MedicalInAbroad is set to a fresh
        ' object.
        bll_MedicalInAbroad.GetdataMedicalInAbroad(EmployeeID, HeadID, FYear, AYearFrom, alist_MedicalInAbroad, DatabaseName)
        Try
            Data_MedicalInAbroad = alist_MedicalInAbroad.Item(row_MedicalInAbroad)
        Catch ex As Exception
            Data_MedicalInAbroad = New MedicalInAbroad
        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_MedicalInAbroad
        ' The list itself is handed over, including loaded rows and those queued by
        ' addMedicalInAbroad; what gets written is up to the BLL.
        bll.InsertMedicalInAbroad(FYear, alist_MedicalInAbroad, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        Dim bll As New BLL_MedicalInAbroad
        bll.DeleteMedicalInAbroad(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMedicalInAbroad() As Double
        Try
            CountMedicalInAbroad = alist_MedicalInAbroad.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function MoveNextMedicalInAbroad() As Boolean
        Try
            ' The increment happens first: after getData the cursor is 0, so the first call
            ' returns row 1. An out-of-range index throws, which becomes False while the field
            ' keeps its last value.
            row_MedicalInAbroad += 1
            Data_MedicalInAbroad = alist_MedicalInAbroad.Item(row_MedicalInAbroad)
            MoveNextMedicalInAbroad = True
        Catch ex As Exception
            MoveNextMedicalInAbroad = False
        End Try
    End Function
    Public Sub addMedicalInAbroad()
        alist_MedicalInAbroad.Add(Data_MedicalInAbroad)
        Data_MedicalInAbroad = New MedicalInAbroad
    End Sub
    Public Function InitMedicalInAbroad() As Boolean
        Try
            row_MedicalInAbroad = 0
            Try
                Data_MedicalInAbroad = alist_MedicalInAbroad.Item(row_MedicalInAbroad)
            Catch ex As Exception
            End Try
            InitMedicalInAbroad = True
        Catch ex As Exception
            InitMedicalInAbroad = False
        End Try
    End Function
End Class

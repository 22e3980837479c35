' Pairs BLL_MedicalInIndia calls with a simple forward cursor over medical-in-India rows. getData
' loads rows for an employee, head, year and start date into alist_MedicalInIndia and shows row 0
' in Data_MedicalInIndia. MoveNextMedicalInIndia steps forward and InitMedicalInIndia rewinds,
' both through row_MedicalInIndia. New rows are filled in the public field, appended with
' addMedicalInIndia and saved together by Insert.
Imports Entity
Imports BLL
Public Class CTRL_MedicalInIndia
    Dim bll_MedicalInIndia As New BLL_MedicalInIndia
    Dim alist_MedicalInIndia As New ArrayList
    Public Data_MedicalInIndia As New MedicalInIndia

    Dim row_MedicalInIndia As Double

    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_MedicalInIndia = 0
        ' On an empty result Item(0) throws, so Data_MedicalInIndia is set to a fresh
        ' object.
        bll_MedicalInIndia.GetdataMedicalInIndia(EmployeeID, HeadID, FYear, AYearFrom, alist_MedicalInIndia, DatabaseName)
        Try
            Data_MedicalInIndia = alist_MedicalInIndia.Item(row_MedicalInIndia)
        Catch ex As Exception
            Data_MedicalInIndia = New MedicalInIndia
        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_MedicalInIndia
        bll.InsertMedicalInIndia(FYear, alist_MedicalInIndia, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        Dim bll As New BLL_MedicalInIndia
        ' Deletion uses the four key values, including AYearFrom, and does not change the
        ' in-memory list or cursor.
        bll.DeleteMedicalInIndia(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMedicalInIndia() As Double
        Try
            CountMedicalInIndia = alist_MedicalInIndia.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function MoveNextMedicalInIndia() As Boolean
        Try
            ' On the last row this moves the index to Count, so Item throws and the result is
            ' False. With an empty list, the first call fails the same way.
            row_MedicalInIndia += 1
            Data_MedicalInIndia = alist_MedicalInIndia.Item(row_MedicalInIndia)
            MoveNextMedicalInIndia = True
        Catch ex As Exception
            MoveNextMedicalInIndia = False
        End Try
    End Function
    Public Sub addMedicalInIndia()
        ' Replacing the field with a new object keeps later edits from altering the entry just
        ' appended, since the list holds the same reference.
        alist_MedicalInIndia.Add(Data_MedicalInIndia)
        Data_MedicalInIndia = New MedicalInIndia
    End Sub
    Public Function InitMedicalInIndia() As Boolean
        Try
            row_MedicalInIndia = 0
            Try
                Data_MedicalInIndia = alist_MedicalInIndia.Item(row_MedicalInIndia)
            Catch ex As Exception
            End Try
            InitMedicalInIndia = True
        Catch ex As Exception
            InitMedicalInIndia = False
        End Try
    End Function
End Class

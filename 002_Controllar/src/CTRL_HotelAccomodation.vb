' Loads hotel accommodation rows through BLL_HotelAccomodation into alist_HotelAccomodation, for
' one employee, head, year and start date. It exposes them one at a time through the public
' Data_HotelAccomodation field, using the row_HotelAccomodation index. Callers step through rows
' with MoveNextHotelAccomodation. To build new rows they fill Data_HotelAccomodation, call
' addHotelAccomodation, and then pass the collected list to the BLL with Insert.
Imports Entity
Imports BLL
Public Class CTRL_HotelAccomodation
    Dim bll_HotelAccomodation As New BLL_HotelAccomodation
    Dim alist_HotelAccomodation As New ArrayList
    Public Data_HotelAccomodation As New HotelAccomodation

    Dim row_HotelAccomodation As Double

    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_HotelAccomodation = 0
        ' The cursor is reset first so the first row becomes current. On an empty result Item(0)
        ' throws, the exception is swallowed and Data_HotelAccomodation is set to a fresh object.
        bll_HotelAccomodation.GetdataHotelAccomodation(EmployeeID, HeadID, FYear, AYearFrom, alist_HotelAccomodation, DatabaseName)
        Try
            Data_HotelAccomodation = alist_HotelAccomodation.Item(row_HotelAccomodation)
        Catch ex As Exception
            Data_HotelAccomodation = New HotelAccomodation
        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_HotelAccomodation
        bll.InsertHotelAccomodation(FYear, alist_HotelAccomodation, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        Dim bll As New BLL_HotelAccomodation
        bll.DeleteHotelAccomodation(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountHotelAccomodation() As Double
        Try
            CountHotelAccomodation = alist_HotelAccomodation.Count
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Advances before reading, so the first call yields row 1. Past the end, Item throws and the
    ''' method returns False, while Data_HotelAccomodation keeps the last row. With 3 rows and the
    ''' cursor at 2, the index becomes 3 and the result is False.
    ''' </summary>
    Public Function MoveNextHotelAccomodation() As Boolean
        Try
            row_HotelAccomodation += 1
            Data_HotelAccomodation = alist_HotelAccomodation.Item(row_HotelAccomodation)
            MoveNextHotelAccomodation = True
        Catch ex As Exception
            MoveNextHotelAccomodation = False
        End Try
    End Function
    ''' <summary>
    ''' The list keeps a reference to the added object, so a fresh instance is assigned afterwards.
    ''' Otherwise further edits to the field would change the row already added.
    ''' </summary>
    Public Sub addHotelAccomodation()
        alist_HotelAccomodation.Add(Data_HotelAccomodation)
        Data_HotelAccomodation = New HotelAccomodation
    End Sub
    Public Function InitHotelAccomodation() As Boolean
        Try
            row_HotelAccomodation = 0
            Try
                Data_HotelAccomodation = alist_HotelAccomodation.Item(row_HotelAccomodation)
            Catch ex As Exception
            End Try
            InitHotelAccomodation = True
        Catch ex As Exception
            InitHotelAccomodation = False
        End Try
    End Function
End Class

' Reads, inserts and deletes HotelAccomodation rows for one assessee, dispatching to the Access or
' the MySQL transaction class chosen by DALC_GlobalVar.ConnectionType. Reads pick rows by
' AStartDate taken from AYearFrom, and MySQL deletes pick them by the year FYear + 1. Reads run
' GetDataTDS and then ConvertHotelAccomodation, which never throws: on failure it returns the
' entities built so far plus one blank entity. Inserts and deletes report failure as False instead
' of throwing.
Imports System.Data
Imports System.Data.OleDb
Imports Entity

Public Class DALC_HotelAccomodation
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As New DALC_mstCompany
    Dim strSQL As String

    ''' <summary>
    ''' Items go to InsertQueryTDS in list order. A failed cast or insert stops the loop and returns
    ''' False, and earlier items stay written. Any other ConnectionType also returns False.
    ''' </summary>
    Public Function InsertHotelAccomodation(ByVal FYear As Integer, ByVal alist_HotelAccomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim EmpLstTable As DataTable

        Dim obj_HotelAccomodationentity As HotelAccomodation
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim iterator As IEnumerator = alist_HotelAccomodation.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HotelAccomodation As New ArrayList
                    obj_HotelAccomodationentity = New HotelAccomodation

                    obj_HotelAccomodationentity = CType(iterator.Current, HotelAccomodation)
                    obj_DBTransactionAccess.InsertQueryTDS(atmp_HotelAccomodation, obj_HotelAccomodationentity, "HotelAccomodation", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim iterator As IEnumerator = alist_HotelAccomodation.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HotelAccomodation As New ArrayList
                    obj_HotelAccomodationentity = New HotelAccomodation

                    obj_HotelAccomodationentity = CType(iterator.Current, HotelAccomodation)
                    obj_DBTransactionMySQL.InsertQueryTDS(atmp_HotelAccomodation, obj_HotelAccomodationentity, "HotelAccomodation", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' The two backends select differently. Access removes rows whose AStartdate equals AYearFrom,
    ''' while MySQL removes every row whose AStartDate begins with the year FYear + 1.
    ''' </summary>
    Public Function DeleteHotelAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        ' An exception from either delete is swallowed and the function returns False, as it does
        ' for a ConnectionType other than MSAccess or MySQL.
        Try

            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' Access matches one exact day, written as a #...# literal. With AYearFrom 1 April
                ' 2024 and a culture whose date separator is a slash, the literal is #04/01/2024#.
                strSQL = "delete from HotelAccomodation where AssesseeId=" & EmployeeID & " and AStartdate=#" & AYearFrom.ToString("MM/dd/yyyy") & "#"

                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' This compares the first four characters of AStartDate as stored. With FYear 2023
                ' it matches rows starting with 2024.
                strSQL = "DELETE from HotelAccomodation where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & FYear + 1 & " "
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' On success it returns a one-element list holding the entity ArrayList. An error outside the
    ''' inner Try makes it return Nothing.
    ''' </summary>
    Public Function GetDataHotelAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList

        Dim alist_HotelAccomodation As New ArrayList

        Dim atmplist_HotelAccomodation As New ArrayList
        Dim htParameter As New Hashtable
        Dim ds As DataSet
        Try

            ds = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' Access reads rows whose AStartDate is exactly AYearFrom, which are the same rows
                ' the Access delete removes.
                strSQL = "Select * from HotelAccomodation where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "# "
                htParameter.Add("HotelAccomodation", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(htParameter, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' AStartDate is compared with GetDateNumber of both the Date value and its
                ' MM/dd/yyyy string, and a row equal to either value is returned.
                strSQL = "Select * from  HotelAccomodation where Assesseeid=" & EmployeeID & " and (AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ")"
                htParameter.Add("HotelAccomodation", strSQL)
                ds = obj_DBTransactionMySQL.GetDataTDS(htParameter, FYear, DatabaseName)
            End If
            ' ConvertHotelAccomodation handles its own errors, so this Catch mainly covers a
            ' missing Tables(0). An example is an unknown ConnectionType, where ds stays an empty
            ' DataSet and the list is returned empty.
            Try
                atmplist_HotelAccomodation = ConvertHotelAccomodation(ds.Tables(0))
                alist_HotelAccomodation.Add(atmplist_HotelAccomodation)
            Catch ex As Exception
            End Try
            Return alist_HotelAccomodation

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Maps each row in order through DataSetToEntity. If the third of three rows fails, the result
    ''' is the two mapped entities followed by one blank HotelAccomodation, so a failed read does
    ''' not show up as an empty list.
    ''' </summary>
    Private Function ConvertHotelAccomodation(ByVal DT As DataTable) As ArrayList
        Dim alist_HotelAccomodation As New ArrayList
        Dim obj_HotelAccomodationentity As HotelAccomodation

        Try
            Dim dr As DataRow
            For Each dr In DT.Rows
                obj_HotelAccomodationentity = New HotelAccomodation
                obj_HotelAccomodationentity.DataSetToEntity(dr)

                alist_HotelAccomodation.Add(obj_HotelAccomodationentity)

            Next
            Return alist_HotelAccomodation
        Catch ex As Exception
            obj_HotelAccomodationentity = New HotelAccomodation
            alist_HotelAccomodation.Add(obj_HotelAccomodationentity)
            Return alist_HotelAccomodation
        End Try
    End Function
End Class

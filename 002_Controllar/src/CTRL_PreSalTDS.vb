' Buffers pre-salary TDS records for one employee, head and financial year in an ArrayList,
' exposing one record at a time through Data_PreSalTDS and a cursor. getData loads through
' BLL_PreSalTDS and shows the first row. InitPreSalTDS and MoveNextPreSalTDS walk the list, and
' addPreSalTDS appends the filled-in current record. Insert sends the whole list with the year to
' the BLL, while Delete works by the employee, head and year key.
Imports Entity
Imports BLL
Imports System.Runtime.Serialization.Formatters.Binary

Public Class CTRL_PreSalTDS

    Private bll_PreSalTDS As BLL.BLL_PreSalTDS
    Private alist_PreSalTDS As ArrayList
    Public Data_PreSalTDS As Entity.PreSalTDS
    ''' <summary>
    ''' Cursor into alist_PreSalTDS; it holds only whole numbers and is converted with CInt for
    ''' indexing.
    ''' </summary>
    Private row_PreSalTDS As Double


    Public Sub New()

        bll_PreSalTDS = New BLL.BLL_PreSalTDS
        alist_PreSalTDS = New ArrayList

        Data_PreSalTDS = New Entity.PreSalTDS

    End Sub
    ''' <summary>
    ''' Resets the cursor before loading. On an empty result Data_PreSalTDS gets a new, empty
    ''' object.
    ''' </summary>
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        row_PreSalTDS = 0

        bll_PreSalTDS.GetdataPreSalTDS(EmployeeID, HeadID, FYear, alist_PreSalTDS, DatabaseName)

        Try
            Data_PreSalTDS = alist_PreSalTDS(CInt(row_PreSalTDS))
        Catch ex As Exception
            Data_PreSalTDS = New Entity.PreSalTDS
        End Try


    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_PreSalTDS As New BLL.BLL_PreSalTDS
        ' Every record loaded by getData or appended through addPreSalTDS goes out in this one
        ' call; a Data_PreSalTDS that was never added is not sent.
        objbll_PreSalTDS.InsertPreSalTDS(FYear, alist_PreSalTDS, DatabaseName)
    End Sub

    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL.BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_PreSalTDS As New BLL.BLL_PreSalTDS
        objbll_PreSalTDS.DeletePreSalTDS(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub
    Public Function CountPreSalTDS() As Double
        Try
            Return alist_PreSalTDS.Count
        Catch ex As Exception

        End Try
    End Function

    Public Function MoveNextPreSalTDS() As Boolean
        Try
            ' The increment comes first, so on a two-item list starting at row 0 a call returns
            ' True and the next returns False, leaving the cursor at 2 and Data_PreSalTDS on the
            ' last record.
            row_PreSalTDS += 1
            Data_PreSalTDS = alist_PreSalTDS(CInt(row_PreSalTDS))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub addPreSalTDS()
        ' The list holds the added object's reference, and the field gets a fresh instance so the
        ' next edit builds a new record.
        alist_PreSalTDS.Add(Data_PreSalTDS)
        Data_PreSalTDS = New Entity.PreSalTDS
    End Sub

    Public Function InitPreSalTDS() As Boolean
        Try
            row_PreSalTDS = 0
            Try
                Data_PreSalTDS = alist_PreSalTDS(CInt(row_PreSalTDS))
            Catch ex As Exception

            End Try
            ' Returns True even when the list is empty, and Data_PreSalTDS is then left unchanged.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

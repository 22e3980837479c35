' Keeps MultiPerks records for one employee, head, financial year and year-from date in an
' in-memory ArrayList, exposing one record at a time through the public Data_MultiPerks field and
' a cursor. getData loads the rows through BLL_MultiPerks and shows the first one. Callers walk
' the list with InitMultiPerks and MoveNextMultiPerks, fill Data_MultiPerks and append it with
' addMultiPerks. Insert then sends the whole list to the BLL in one call, and Delete works by the
' same key that getData loads by.
Imports Entity
Imports BLL
Imports System.Runtime.Serialization.Formatters.Binary

Public Class CTRL_MultiPerks

    Private bll_MultiPerks As BLL.BLL_MultiPerks
    Private alist_MultiPerks As ArrayList
    Public Data_MultiPerks As Entity.MultiPerks
    ''' <summary>
    ''' Cursor into alist_MultiPerks; it only ever holds whole numbers and is converted with CInt
    ''' whenever the list is indexed.
    ''' </summary>
    Private row_MultiPerks As Double


    Public Sub New()

        bll_MultiPerks = New BLL.BLL_MultiPerks
        alist_MultiPerks = New ArrayList

        Data_MultiPerks = New Entity.MultiPerks

    End Sub
    ''' <summary>
    ''' Resets the cursor first. On an empty result the swallowed index error leaves a new, empty
    ''' Data_MultiPerks.
    ''' </summary>
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_MultiPerks = 0

        ' The list object itself is passed to the BLL call, so whatever that call leaves in it is
        ' what the cursor walks afterwards.
        bll_MultiPerks.GetdataMultiPerks(EmployeeID, HeadID, FYear, AYearFrom, alist_MultiPerks, DatabaseName)

        Try
            Data_MultiPerks = alist_MultiPerks(CInt(row_MultiPerks))
        Catch ex As Exception
            Data_MultiPerks = New Entity.MultiPerks
        End Try


    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim objbll_MultiPerks As New BLL.BLL_MultiPerks
        ' A fresh BLL instance is used, and only the list is sent, so a Data_MultiPerks that was
        ' filled but never passed to addMultiPerks is not included.
        objbll_MultiPerks.InsertMultiPerks(FYear, alist_MultiPerks, DatabaseName)
    End Sub

    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL.BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        Dim objbll_MultiPerks As New BLL.BLL_MultiPerks
        objbll_MultiPerks.DeleteMultiPerks(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub
    Public Function CountMultiPerks() As Double
        Try
            Return alist_MultiPerks.Count
        Catch ex As Exception

        End Try
    End Function

    Public Function MoveNextMultiPerks() As Boolean
        Try
            ' The cursor moves before the read: on a three-item list starting at row 0, calls
            ' return True, True, then False, leaving the cursor at 3 and Data_MultiPerks still on
            ' the last record.
            row_MultiPerks += 1
            Data_MultiPerks = alist_MultiPerks(CInt(row_MultiPerks))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub addMultiPerks()
        ' The list keeps this object reference and the field gets a new instance, so later edits
        ' to Data_MultiPerks start a new record; the cursor does not move.
        alist_MultiPerks.Add(Data_MultiPerks)
        Data_MultiPerks = New Entity.MultiPerks
    End Sub

    Public Function InitMultiPerks() As Boolean
        Try
            row_MultiPerks = 0
            Try
                Data_MultiPerks = alist_MultiPerks(CInt(row_MultiPerks))
            Catch ex As Exception

            End Try
            ' True comes back even when the list is empty; in that case Data_MultiPerks keeps
            ' whatever it held before.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

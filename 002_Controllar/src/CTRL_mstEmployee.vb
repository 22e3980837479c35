' Holds employee master data as two parallel ArrayLists, main mstEmployee records and
' mstEmployeeExt records, each with its own public current-record field and cursor. getData fills
' both lists through BLL_mstEmployee for one year and employee. The Init, MoveNext and add methods
' each work on one list only. Insert, Update and Copy all pass both lists with the year to the
' BLL, so records appended to either list go out together. Other members pass straight through to
' a new BLL_mstEmployee instance for employee-list and max-ID lookups, an extension-update check,
' mail sending and attachment upload.
Imports System.Xml.Serialization
Imports Entity
Imports BLL
Imports System.Runtime.Serialization.Formatters.Binary


Public Class CTRL_mstEmployee
    Private bll_mstEmployee As BLL.BLL_mstEmployee
    Private alist_mstEmployee As ArrayList
    Public Data_mstEmployee As Entity.mstEmployee
    ''' <summary>
    ''' Cursor for alist_mstEmployee; row_mstEmployeeExt moves separately, so the two current
    ''' records need not sit at the same index.
    ''' </summary>
    Private row_mstEmployee As Double
    Private alist_mstEmployeeExt As ArrayList
    Public Data_mstEmployeeExt As Entity.mstEmployeeExt
    Private row_mstEmployeeExt As Double
    Public Sub New()
        bll_mstEmployee = New BLL.BLL_mstEmployee
        alist_mstEmployee = New ArrayList
        alist_mstEmployeeExt = New ArrayList
        Data_mstEmployee = New Entity.mstEmployee
        Data_mstEmployeeExt = New Entity.mstEmployeeExt

    End Sub
    Public Sub getData(ByVal FYear As Integer, ByVal EmployeeId As Integer, ByVal DatabaseName As String)
        row_mstEmployee = 0
        ' Both cursors return to zero before the load, because both lists are then read from index
        ' 0.
        row_mstEmployeeExt = 0
        bll_mstEmployee.GetdatamstEmployee(FYear, EmployeeId, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)

        Try
            ' On an empty list the index throws and the exception is swallowed, so
            ' Data_mstEmployee becomes a new, empty object.
            Data_mstEmployee = alist_mstEmployee(CInt(row_mstEmployee))
        Catch ex As Exception
            Data_mstEmployee = New Entity.mstEmployee
        End Try
        Try
            ' The same empty-list rule as above applies here, separately, to the extension list.
            Data_mstEmployeeExt = alist_mstEmployeeExt(CInt(row_mstEmployeeExt))

        Catch ex As Exception
            Data_mstEmployeeExt = New Entity.mstEmployeeExt
        End Try

    End Sub
    Public Function GetEmployeeMaxID(ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Return New BLL.BLL_mstEmployee().GetEmployeeMaxID(FYear, DatabaseName)
    End Function
    Public Function getDataEmployeeList(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Try
            ' Any exception becomes Nothing, so callers must check for Nothing before using the
            ' DataSet.
            Return New BLL.BLL_mstEmployee().getDataEmployeeList(FYear, DatabaseName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function Insert(ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean

        ' Both whole lists are sent in one call, and the BLL result is returned unchanged.
        Return New BLL.BLL_mstEmployee().InsertmstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)

    End Function
    Public Function Update(ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Return New BLL.BLL_mstEmployee().UpdatemstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
    End Function
    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
        Dim objbll_mstEmployee As New BLL.BLL_mstEmployee
    End Sub
    Public Function CountmstEmployee() As Double
        Try
            Return alist_mstEmployee.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function CountmstEmployeeExt() As Double
        Try
            Return alist_mstEmployeeExt.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function MoveNextmstEmployee() As Boolean
        Try
            ' The cursor advances before the read; after the last record this returns False with
            ' the cursor one past the end and Data_mstEmployee still on the last record.
            row_mstEmployee += 1
            Data_mstEmployee = alist_mstEmployee(CInt(row_mstEmployee))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveNextmstEmployeeExt() As Boolean
        Try
            row_mstEmployeeExt += 1
            Data_mstEmployeeExt = alist_mstEmployeeExt(CInt(row_mstEmployeeExt))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub addmstEmployee()
        ' Appends the reference and starts a fresh object; the extension list is untouched, so its
        ' record needs a separate addmstEmployeeExt call.
        alist_mstEmployee.Add(Data_mstEmployee)
        Data_mstEmployee = New Entity.mstEmployee
    End Sub
    Public Sub addmstEmployeeExt()
        alist_mstEmployeeExt.Add(Data_mstEmployeeExt)
        Data_mstEmployeeExt = New Entity.mstEmployeeExt
    End Sub
    Public Function InitmstEmployee() As Boolean
        Try
            row_mstEmployee = 0
            Try
                Data_mstEmployee = alist_mstEmployee(CInt(row_mstEmployee))
            Catch ex As Exception
            End Try
            ' Returns True even on an empty list, leaving Data_mstEmployee unchanged;
            ' InitmstEmployeeExt behaves the same way for the extension list.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function InitmstEmployeeExt() As Boolean
        Try
            row_mstEmployeeExt = 0
            Try
                Data_mstEmployeeExt = alist_mstEmployeeExt(CInt(row_mstEmployeeExt))
            Catch ex As Exception
            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Copy(ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        ' Like Insert and Update, this passes both lists and the year and returns the BLL's
        ' result.
        Return New BLL.BLL_mstEmployee().copymstEmployee(FYear, alist_mstEmployee, alist_mstEmployeeExt, DatabaseName)
    End Function

    Public Function CheckMstEmpExtUpdated() As Boolean
        Try
            ' Any exception is reported as False.
            Return New BLL.BLL_mstEmployee().CheckMstEmpExtUpdated()
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function sendmessage(ByVal msgsmtp As String, ByVal msgfrom As String, ByVal msgto As String, ByVal msgsubject As String, ByVal msgbody As String, ByVal attachmentpath As String, ByVal msgport As String, ByVal msgpwd As String, ByVal msgssl As String, ByVal cc As String) As String
        Try
            Return New BLL.BLL_mstEmployee().sendmessage(msgsmtp, msgfrom, msgto, msgsubject, msgbody, attachmentpath, msgport, msgpwd, msgssl, cc)
        Catch ex As Exception
            ' On an exception the result is CStr(False), the string "False", instead of the
            ' exception reaching the caller.
            Return CStr(False)
        End Try
    End Function
    Public Function TransferAttachmentToServer(ByVal _filebyte() As Byte, ByVal filename As String) As Boolean
        ' Unlike sendmessage, there is no exception handling here, so failures in the upload call
        ' reach the caller.
        Return New BLL.BLL_mstEmployee().TransferAttachmentToServer(_filebyte, filename)
    End Function

End Class

' Reads, inserts, updates and copies employee records kept in two tables, mstEmployee and
' mstEmployeeExt, which share the SerialNo key. Each public method picks a backend from
' DALC_GlobalVar.ConnectionType, builds a DBTransactionAccess or DBTransactionMySQL helper, and
' passes it either a hashtable of named queries or an entity object, along with the financial year
' and database name. GetDatamstEmployee turns the DataSet it reads into lists of Entity objects
' through the two private Convert functions. InsertmstEmployee calls GetEmployeeMaxID first to
' derive the next SerialNo, so that read must succeed before any row is written.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class DALC_mstEmployee
    ''' <summary>
    ''' The write methods assign fresh helpers to these two fields at their start, so one call never
    ''' reuses another call's helper. The read methods use local instances instead.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    ''' <summary>
    ''' Shared scratch holder for query text. Each read method overwrites it before adding it to its
    ''' hashtable, so its value between calls means nothing.
    ''' </summary>
    Dim strSQL As String
#Region "GetData"
    ''' <summary>
    ''' Returns an ArrayList of two ArrayLists: index 0 holds Entity.mstEmployee objects and index 1
    ''' holds Entity.mstEmployeeExt objects for the given SerialNo.
    ''' </summary>
    Function GetDatamstEmployee(ByVal FYear As Integer, ByVal EmpId As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist_mstEmployee As New ArrayList
        Dim alist_mstEmployeeExt As New ArrayList
        Dim AllList As New ArrayList
        Dim htGetData As New Hashtable

        ' If anything before the assignment below throws, this catch swallows it and the function
        ' returns Nothing instead of a list.
        Try
            ' EmpId is an Integer, so the concatenated text is always a plain number. The
            ' hashtable keys must match the Tables(...) names read back below.
            strSQL = "Select * from mstEmployee where SerialNo=" & EmpId
            htGetData.Add("mstEmployee", strSQL)
            strSQL = "Select * from mstEmployeeExt where SerialNo=" & EmpId
            htGetData.Add("mstEmployeeExt", strSQL)
            Dim dsEmployee As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj As New DBTransactionAccess
                dsEmployee = obj.GetDataTDS(htGetData, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                'mysql
                Dim obj As New DBTransactionMySQL
                dsEmployee = obj.GetDataTDS(htGetData, FYear, DatabaseName)
            End If
            ' For an unhandled ConnectionType the DataSet is empty and each Tables lookup yields
            ' Nothing. Each Convert call then falls into its own catch, so the caller still gets
            ' two lists, each holding one blank entity.
            Try
                alist_mstEmployee = ConvertmstEmployee(dsEmployee.Tables("mstEmployee"))
                AllList.Add(alist_mstEmployee)
                ' ConvertmstEmployeeExt handles its own errors, so the Ext list is added even when
                ' the employee list came back partly blank.
                alist_mstEmployeeExt = ConvertmstEmployeeExt(dsEmployee.Tables("mstEmployeeExt"))
                AllList.Add(alist_mstEmployeeExt)

            Catch e1 As Exception

            End Try
            GetDatamstEmployee = AllList
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the highest SerialNo in mstEmployee, 0 on an empty table, or -1 on any error.
    ''' </summary>
    Function GetEmployeeMaxID(ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim htGetData As New Hashtable
        GetEmployeeMaxID = 0
        Try
            strSQL = "select  max(SerialNo) from mstEmployee"
            ' The key only labels the single result table. The value is read by position with
            ' Tables(0), so the key name does not matter here.
            htGetData.Add("mstCompany", strSQL)
            Dim dsEmployee As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj As New DBTransactionAccess
                dsEmployee = obj.GetDataTDS(htGetData, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                'mysql
                Dim obj As New DBTransactionMySQL
                dsEmployee = obj.GetDataTDS(htGetData, FYear, DatabaseName)
            End If
            ' With a ConnectionType other than 0 or 1 the DataSet has no tables. Tables(0) then
            ' throws, and the function returns -1.
            If dsEmployee.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(dsEmployee.Tables(0).Rows(0)(0)) Then
                ' The scalar is converted implicitly to Integer, so a stored maximum of 41 returns
                ' 41.
                GetEmployeeMaxID = dsEmployee.Tables(0).Rows(0)(0)
            End If

        Catch ex As Exception
            GetEmployeeMaxID = -1
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per employee, ordered by name. The LEFT JOIN keeps employees that have no
    ''' mstEmployeeExt row, and those rows carry nulls in the Ext columns.
    ''' </summary>
    Function getDataEmployeeList(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim htDataEmployeeList As New Hashtable
        Dim dsDataEmployeeList As New DataSet
        Try
            ' Grouping by every selected column collapses identical joined rows, just as DISTINCT
            ' does.
            strSQL = "Select distinct mstemployee.SerialNo,strEmpName,strPAN,dtpDOB,strSex,dtpDOJ,dtpDOL,Desig,Block,Building,PostOffice,SubDiv,City,State,Pin,BankName,MICRCode,AdressOfBank,TypeOfAccount,AccountNo,EmpFatherName,ChkEmpDirector,EmpDisplayName,SeniorCitiz,DisplaySerialNo, mstemployeeExt.other1, mstemployeeExt.EmailID, mstemployeeExt.PhoneNo, mstemployeeExt.MobileNo, mstemployeeExt.Residency, mstemployeeExt.other2, mstemployeeExt.EmployeeCode from mstemployee Left JOIN mstemployeeExt ON mstemployee.SerialNo = mstemployeeExt.SerialNo group by mstemployee.SerialNo,strEmpName,strPAN,dtpDOB,strSex,dtpDOJ,dtpDOL,Desig,Block,Building,PostOffice,SubDiv,City,State,Pin,BankName,MICRCode,AdressOfBank,TypeOfAccount,AccountNo,EmpFatherName,ChkEmpDirector,EmpDisplayName,SeniorCitiz,DisplaySerialNo, mstemployeeExt.other1, mstemployeeExt.EmailID, mstemployeeExt.PhoneNo, mstemployeeExt.MobileNo, mstemployeeExt.Residency, mstemployeeExt.other2, mstemployeeExt.EmployeeCode order by mstemployee.strempname"
            htDataEmployeeList.Add("mstemployee", strSQL)
            ' The same joined query text is registered under both table names.
            htDataEmployeeList.Add("mstemployeeExt", strSQL)
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj As New DBTransactionAccess
                dsDataEmployeeList = obj.GetDataTDS(htDataEmployeeList, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                'mysql
                Dim obj As New DBTransactionMySQL
                dsDataEmployeeList = obj.GetDataTDS(htDataEmployeeList, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
        ' On an exception or an unhandled ConnectionType, this returns the empty DataSet created
        ' above and never Nothing.
        Return dsDataEmployeeList
    End Function
#End Region

#Region "Insert"
    ''' <summary>
    ''' Every entity in both lists receives the same newly derived SerialNo, so one call is meant to
    ''' carry the rows of a single new employee. Returns True unless a step failed.
    ''' </summary>
    Function InsertmstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim MaxEmployeeID As Integer = -1
        Dim bStatus As Boolean = True
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        ' The new serial is one above the current highest, for example 41 becomes 42. On an empty
        ' table the maximum comes back as DBNull, 0 is returned and the first employee gets 1.
        MaxEmployeeID = GetEmployeeMaxID(FYear, DatabaseName)
        ' A -1 from the max lookup means the read failed, so the method stops before writing
        ' anything.
        If MaxEmployeeID < 0 Then Return False
        MaxEmployeeID = MaxEmployeeID + 1

        Dim objmstEmployee As Entity.mstEmployee
        Dim objmstEmployeeExt As Entity.mstEmployeeExt
        'MS-ACCESS and SQL
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                ' Each entity's SerialNo and DisplaySerialNo are overwritten with the derived
                ' value, so any key the caller set is ignored.
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    ' A list item of another type makes CType throw. The catch then sets the
                    ' status to False and skips the remaining items of this list only.
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    objmstEmployee.SerialNo = MaxEmployeeID
                    objmstEmployee.DisplaySerialNo = MaxEmployeeID
                    ' An empty parameter list is passed for every insert.
                    Dim alParaval As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alParaval, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            ' This is a separate Try, so a failure in the mstEmployee loop does not stop the Ext
            ' rows. In that case the result is False even though some rows may already be written.
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    objmstEmployeeExt.SerialNo = MaxEmployeeID
                    Dim alParaval1 As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alParaval1, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            ' This branch mirrors the Access branch, using the MySQL helper.
            Try
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    objmstEmployee.SerialNo = MaxEmployeeID
                    objmstEmployee.DisplaySerialNo = MaxEmployeeID
                    Dim alParaval As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alParaval, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    objmstEmployeeExt.SerialNo = MaxEmployeeID
                    Dim alParaval1 As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alParaval1, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        End If
        ' With a ConnectionType other than the two handled, nothing is written and True is still
        ' returned.
        InsertmstEmployee = bStatus
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Each entity is matched on its own SerialNo. Unlike the insert, the caller's key is left
    ''' untouched, so the key must already identify an existing row.
    ''' </summary>
    Function UpdatemstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim bStatus As Boolean = True
        'MS-ACCESS and SQL
        Dim objmstEmployee As Entity.mstEmployee
        Dim objmstEmployeeExt As Entity.mstEmployeeExt
        Dim arrWhere As ArrayList
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    ' A new where-list holding only the SerialNo column is built for each item, so
                    ' no column names carry over between updates.
                    arrWhere = New ArrayList
                    arrWhere.Add("SerialNo")
                    obj_DBTransactionAccess.UpdateQueryTDS("SerialNo", arrWhere, 0, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            ' As in the insert, each table has its own Try. A failure in one table's loop leaves
            ' the other table's updates running and makes the result False.
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    arrWhere = New ArrayList
                    arrWhere.Add("SerialNo")
                    obj_DBTransactionAccess.UpdateQueryTDS("SerialNo", arrWhere, 0, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            ' This branch mirrors the Access branch, using the MySQL helper.
            Try
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    arrWhere = New ArrayList
                    arrWhere.Add("SerialNo")
                    obj_DBTransactionMySQL.UpdateQueryTDS("SerialNo", arrWhere, 0, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    arrWhere = New ArrayList
                    arrWhere.Add("SerialNo")
                    obj_DBTransactionMySQL.UpdateQueryTDS("SerialNo", arrWhere, 0, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        End If
        ' True is returned when no update threw, including when ConnectionType matched neither
        ' branch and nothing ran.
        UpdatemstEmployee = bStatus
    End Function
#End Region

#Region "Delete"
    Function DeletemstEmployee(ByVal CompanyID As Integer, ByVal DatabaseName As String) As Boolean

    End Function
#End Region

#Region "Copy"
    ''' <summary>
    ''' Inserts the entities exactly as given. Unlike InsertmstEmployee, it derives no new key, so
    ''' each row keeps the SerialNo and DisplaySerialNo it arrived with in the target FYear and
    ''' DatabaseName.
    ''' </summary>
    Function CopymstEmployee(ByVal FYear As Integer, ByVal alist_mstEmployee As ArrayList, ByVal alist_mstEmployeeExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim bStatus As Boolean = True
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim objmstEmployee As Entity.mstEmployee
        Dim objmstEmployeeExt As Entity.mstEmployeeExt
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    Dim alParaval As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alParaval, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            ' This is a separate Try, so Ext rows are still copied after a failure in the employee
            ' loop. The result is then False.
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    Dim alParaval1 As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alParaval1, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            ' This branch mirrors the Access branch, using the MySQL helper.
            Try
                For Each objItem As Object In alist_mstEmployee
                    objmstEmployee = New Entity.mstEmployee
                    objmstEmployee = CType(objItem, Entity.mstEmployee)
                    Dim alParaval As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alParaval, objmstEmployee, "mstEmployee", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
            Try
                For Each objItem As Object In alist_mstEmployeeExt
                    objmstEmployeeExt = New Entity.mstEmployeeExt
                    objmstEmployeeExt = CType(objItem, Entity.mstEmployeeExt)
                    Dim alParaval1 As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alParaval1, objmstEmployeeExt, "mstEmployeeExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                bStatus = False
            End Try
        End If
        ' True means no insert threw. An unhandled ConnectionType also yields True with nothing
        ' copied.
        Return bStatus
    End Function
#End Region

    ''' <summary>
    ''' Builds one entity per DataRow through DataSetToEntity. An empty table gives an empty list.
    ''' On any exception, including a Nothing table, one blank entity is appended after the rows
    ''' already converted. For example, three rows where the third fails give two filled entities
    ''' and one blank.
    ''' </summary>
    Private Function ConvertmstEmployee(ByVal DT As DataTable) As ArrayList
        Dim alist_mstEmployee As New ArrayList
        Dim objmstEmployee As Entity.mstEmployee
        Try
            For Each DR As DataRow In DT.Rows
                objmstEmployee = New Entity.mstEmployee
                objmstEmployee.DataSetToEntity(DR)
                alist_mstEmployee.Add(objmstEmployee)
            Next
            ConvertmstEmployee = alist_mstEmployee
        Catch ex As Exception
            objmstEmployee = New Entity.mstEmployee
            alist_mstEmployee.Add(objmstEmployee)
            ConvertmstEmployee = alist_mstEmployee
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as ConvertmstEmployee but for mstEmployeeExt rows. A failure appends one
    ''' blank Entity.mstEmployeeExt, so the caller cannot tell a failed conversion from a row whose
    ''' fields are all default.
    ''' </summary>
    Private Function ConvertmstEmployeeExt(ByVal DT As DataTable) As ArrayList
        Dim alist_mstEmployeeExt As New ArrayList
        Dim objmstEmployeeExt As Entity.mstEmployeeExt
        Try
            For Each DR As DataRow In DT.Rows
                objmstEmployeeExt = New Entity.mstEmployeeExt
                objmstEmployeeExt.DataSetToEntity(DR)
                alist_mstEmployeeExt.Add(objmstEmployeeExt)
            Next
            ConvertmstEmployeeExt = alist_mstEmployeeExt
        Catch ex As Exception
            objmstEmployeeExt = New Entity.mstEmployeeExt
            alist_mstEmployeeExt.Add(objmstEmployeeExt)
            ConvertmstEmployeeExt = alist_mstEmployeeExt
        End Try
    End Function
End Class

' Reads, inserts and updates company master records and their extension records, choosing an
' Access or a MySQL transaction helper by the global ConnectionType on every call. Reads put both
' SELECT statements into one Hashtable keyed by table name and unpack the returned DataSet tables
' by the same keys into lists of entity objects. Inserts first ask GetCompanyMaxID for the current
' maximum id, then stamp the next id onto master rows and the same value as OrgCode onto extension
' rows. Inserts and updates report failure through a Boolean, while reads and the id lookup log
' and rethrow. Two helpers convert between Date values and yyyyMMdd numbers.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Public Class DALC_mstCompany

    ''' <summary>
    ''' InsertmstCompany and UpdatemstCompany create fresh instances of these on each call; the read
    ''' methods declare locals of the same names instead.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    ''' <summary>
    ''' Scratch holder for the statement being built; each method overwrites it before adding it to
    ''' its Hashtable, so its value carries no meaning between calls.
    ''' </summary>
    Dim strSQL As String

    'Select mstCompany Detail
    Public Function GetDatamstCompany(ByVal CompanyId As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist_mstCompanyDetail As ArrayList
        Dim alist_mstCompany As ArrayList = New ArrayList
        Dim alist_MstCompanyExt As ArrayList = New ArrayList
        Dim alist_Combined As ArrayList = New ArrayList
        ' Keys are the table names under which the helper's DataSet returns results, and the
        ' ds.Tables(...) lookups below must use the same strings.
        Dim collections As Hashtable = New Hashtable
        Try
            ' CompanyId is matched against OrgCode, not id, in both tables.
            strSQL = "Select * from MstCompany where OrgCode= '" & CompanyId & "'"
            collections.Add("mstCompany", strSQL)
            strSQL = "Select * from MstCompanyExt where OrgCode= '" & CompanyId & "'"
            collections.Add("mstCompanyExt", strSQL)

            ' If ConnectionType matches neither branch, ds stays an empty DataSet, Tables(...)
            ' returns Nothing and each converter falls back to a single blank entity.
            Dim ds As DataSet = New DataSet()
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As DBTransactionAccess = New DBTransactionAccess()
                ds = obj_DBTransactionAccess.GetDataTDSMain(collections, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As DBTransactionMySQL = New DBTransactionMySQL()
                ds = obj_DBTransactionMySQL.GetDataTDSMain(collections, DatabaseName)
            End If

            ' Each conversion has its own Try so that an error in one table does not drop the
            ' other; the converters also catch errors inside their own loops.
            Try
                alist_mstCompany = ConvertmstCompany(ds.Tables("mstCompany"))
                alist_Combined.Add(alist_mstCompany)
            Catch ex As Exception
            End Try
            Try
                alist_MstCompanyExt = ConvertmstCompanyExt(ds.Tables("mstCompanyExt"))
                alist_Combined.Add(alist_MstCompanyExt)
            Catch ex As Exception
            End Try
            alist_mstCompanyDetail = alist_Combined
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Dalc_MstCompany", "GetDatamstCompany")
            Throw
        End Try
        ' Any error while building the queries or loading the data is raised to the caller. Otherwise the list always
        ' holds two entries: index 0 is the mstCompany list and index 1 is the MstCompanyExt list.
        Return alist_mstCompanyDetail
    End Function
    ''' <summary>
    ''' Builds one MstCompanyExt per row through DataSetToEntity. A table with no rows gives an
    ''' empty list. If DT is Nothing or a row fails to load, the entities converted so far are kept,
    ''' one blank entity is appended, and the list is returned instead of raising.
    ''' </summary>
    Private Function ConvertmstCompanyExt(ByVal DT As DataTable) As ArrayList 'Get Datatable and return Array List
        Dim alist_ As ArrayList = New ArrayList
        Dim ObjEntity As Entity.MstCompanyExt
        Try
            For Each DR As DataRow In DT.Rows
                ObjEntity = New Entity.MstCompanyExt
                ObjEntity.DataSetToEntity(DR)
                alist_.Add(ObjEntity)
            Next
            Return alist_
        Catch ex As Exception
            ObjEntity = New Entity.MstCompanyExt
            alist_.Add(ObjEntity)
            Return alist_
        End Try
    End Function

    'Generate New ID of mstCompany
    Public Function GetCompanyMaxID(ByVal DatabaseName As String) As Integer
        Dim collections As Hashtable = New Hashtable
        ' Any error is raised to the caller. Callers add 1, so an existing maximum of 41 produces a new id
        ' of 42.
        GetCompanyMaxID = 0
        Try
            strSQL = "Select MAX(id) from MstCompany"
            collections.Add("mstCompany", strSQL)

            Dim ds As DataSet = New DataSet()
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As DBTransactionAccess = New DBTransactionAccess()
                ds = obj_DBTransactionAccess.GetDataTDSMain(collections, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As DBTransactionMySQL = New DBTransactionMySQL()
                ds = obj_DBTransactionMySQL.GetDataTDSMain(collections, DatabaseName)
            End If

            ' MAX(id) on an empty table yields one row holding DBNull, which maps to 0, so the
            ' first company gets id 1.
            If ds.Tables(0).Rows.Count > 0 Then
                If IsDBNull(ds.Tables(0).Rows(0)(0)) Then
                    GetCompanyMaxID = 0
                Else
                    ' The returned value is converted implicitly to Integer; a non-numeric result
                    ' would throw, then be logged and rethrown.
                    GetCompanyMaxID = ds.Tables(0).Rows(0)(0)
                End If
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Dalc_MstCompany", "GetCompanyMaxID")
            Throw
        End Try
    End Function

    'Insert In mstCompany table 
    Public Function InsertmstCompany(ByVal FYear As Double, ByVal alist_mstCompany As ArrayList, ByVal alist_MstCompanyExt As ArrayList, ByVal DatabaseName As String) As Boolean
        Dim RetVal As Boolean = True
        Dim ID As Integer = -1
        ' Runs before a backend is chosen, and an exception here is not caught, so it escapes this
        ' method instead of producing False. With a stored maximum of 7, every master row written
        ' gets id and OrgCode 8 and every extension row gets OrgCode 8.
        ID = GetCompanyMaxID(DatabaseName) 'generate new id for master entry
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If ConnectionType = ConType.MSAccess Then        ''here it is decide to save in mysql or dataaccess

            Dim objmastCompany As Entity.mstCompany
            ' A failure on any item skips the remaining master items and sets RetVal to False, but
            ' the extension loop below still runs, so some rows can be written while False is
            ' returned.
            Try
                For Each objItem As Object In alist_mstCompany
                    objmastCompany = New Entity.mstCompany
                    objmastCompany = CType(objItem, Entity.mstCompany)
                    ' Every item in the list receives the same ID + 1 for both id and OrgCode.
                    objmastCompany.id = ID + 1
                    objmastCompany.OrgCode = ID + 1
                    Dim arraylistmain_mstCompany As ArrayList = New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDSMain(arraylistmain_mstCompany, objmastCompany, "mstCompany", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
            Dim objMstCompanyExt As Entity.MstCompanyExt
            Try
                For Each objItem As Object In alist_MstCompanyExt
                    objMstCompanyExt = New Entity.MstCompanyExt
                    objMstCompanyExt = CType(objItem, Entity.MstCompanyExt)
                    ' The shared OrgCode ties the extension rows to the master record written
                    ' above.
                    objMstCompanyExt.OrgCode = ID + 1
                    Dim arraylistmain_MstCompanyExt As ArrayList = New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDSMain(arraylistmain_MstCompanyExt, objMstCompanyExt, "MstCompanyExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            ' Same sequence as the Access branch, using the MySQL helper. When ConnectionType is
            ' neither value, nothing is written and True is returned.
            Dim objmastCompany As Entity.mstCompany
            Try
                For Each objItem As Object In alist_mstCompany
                    objmastCompany = New Entity.mstCompany
                    objmastCompany = CType(objItem, Entity.mstCompany)
                    objmastCompany.id = ID + 1
                    objmastCompany.OrgCode = ID + 1
                    Dim arraylistmain_mstCompany As ArrayList = New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDSMain(arraylistmain_mstCompany, objmastCompany, "mstCompany", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
            Dim objMstCompanyExt As Entity.MstCompanyExt
            Try
                For Each objItem As Object In alist_MstCompanyExt
                    objMstCompanyExt = New Entity.MstCompanyExt
                    objMstCompanyExt = CType(objItem, Entity.MstCompanyExt)
                    objMstCompanyExt.OrgCode = ID + 1
                    Dim arraylistmain_MstCompanyExt As ArrayList = New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDSMain(arraylistmain_MstCompanyExt, objMstCompanyExt, "MstCompanyExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try

        End If
        Return RetVal

    End Function

    'Update In mstCompany table 
    Public Function UpdatemstCompany(ByVal FYear As Double, ByVal alist_mstCompany As ArrayList, ByVal alist_mstCompanyExt As ArrayList, ByVal CompanyID As String, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim RetVal As Boolean = True
        ' No ids are generated here, so each entity must already carry its key values. Master rows
        ' are matched on Id and extension rows on OrgCode, and each key name is passed both as the
        ' key and as the only entry of the field list.
        If ConnectionType = ConType.MSAccess Then        ''here it is decide to save in mysql or dataaccess
            Dim objmastCompany As Entity.mstCompany
            ' As with insert, an exception stops the rest of that list and sets RetVal to False,
            ' while the other list is still processed.
            Try
                For Each objItem As Object In alist_mstCompany
                    objmastCompany = New Entity.mstCompany
                    objmastCompany = CType(objItem, Entity.mstCompany)
                    Dim fields_mstCompany As New ArrayList
                    fields_mstCompany.Add("Id")
                    obj_DBTransactionAccess.UpdateQueryTDSMain("Id", fields_mstCompany, 0, objmastCompany, "mstCompany", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
            Dim objmastCompanyExt As Entity.MstCompanyExt
            Try
                For Each objItem As Object In alist_mstCompanyExt
                    objmastCompanyExt = New Entity.MstCompanyExt
                    objmastCompanyExt = CType(objItem, Entity.MstCompanyExt)
                    Dim fields_mstCompanyExt As New ArrayList
                    fields_mstCompanyExt.Add("OrgCode")
                    obj_DBTransactionAccess.UpdateQueryTDSMain("OrgCode", fields_mstCompanyExt, 0, objmastCompanyExt, "mstCompanyExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try

        ElseIf ConnectionType = ConType.MySQL Then
            ' Mirrors the Access branch using the MySQL helper; any other ConnectionType performs
            ' no update and returns True.
            Dim objmastCompany As Entity.mstCompany
            Try
                For Each objItem As Object In alist_mstCompany
                    objmastCompany = New Entity.mstCompany
                    objmastCompany = CType(objItem, Entity.mstCompany)
                    Dim fields_mstCompany As New ArrayList
                    fields_mstCompany.Add("Id")
                    obj_DBTransactionMySQL.UpdateQueryTDSMain("Id", fields_mstCompany, 0, objmastCompany, "mstCompany", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
            Dim objmastCompanyExt As Entity.MstCompanyExt
            Try
                For Each objItem As Object In alist_mstCompanyExt
                    objmastCompanyExt = New Entity.MstCompanyExt
                    objmastCompanyExt = CType(objItem, Entity.MstCompanyExt)
                    Dim fields_MstCompanyExt As New ArrayList
                    fields_MstCompanyExt.Add("OrgCode")
                    obj_DBTransactionMySQL.UpdateQueryTDSMain("OrgCode", fields_MstCompanyExt, 0, objmastCompanyExt, "mstCompanyExt", FYear, DatabaseName)
                Next
            Catch ex As Exception
                RetVal = False
            End Try
        End If
        Return RetVal
    End Function

    'Delete In mstCompany table 
    Public Function DeletemstCompany(ByVal CompanyID As Integer, ByVal DatabaseName As String) As Boolean

    End Function

    'DataTable to ArrayList Conversion
    Public Function ConvertmstCompany(ByVal DT As DataTable) As ArrayList 'Get Datatable and return Array List
        ' Public counterpart of ConvertmstCompanyExt for master rows, with the same rules: an
        ' empty table gives an empty list, while a missing table or a failing row gives the rows
        ' converted so far plus one blank entity.
        Dim alist As ArrayList = New ArrayList
        Dim ObjEntity As Entity.mstCompany

        Try
            For Each DR As DataRow In DT.Rows
                ObjEntity = New Entity.mstCompany
                ObjEntity.DataSetToEntity(DR)
                alist.Add(ObjEntity)
            Next
            Return alist
        Catch ex As Exception
            ObjEntity = New Entity.mstCompany
            alist.Add(ObjEntity)
            Return alist
        End Try
    End Function

    ''' <summary>
    '''    Function for converting Date to Digit Number
    ''' </summary>
    ''' <returns>NumberDate of datetype Double</returns>
    Public Function GetDateNumber(ByVal Date_To_Number As Object) As Double
        Dim RetVal As Double = 0
        Try

            ' Only String and Date inputs are converted; any other type, including Nothing, leaves
            ' the result at 0.
            If TypeOf Date_To_Number Is String Then
                ' DateTime.Parse uses the current culture, so the accepted text formats depend on
                ' the machine settings. A parse failure is logged and 0 is returned rather than
                ' thrown.
                RetVal = Val(DateTime.Parse(CStr(Date_To_Number)).ToString("yyyyMMdd"))
            ElseIf TypeOf Date_To_Number Is Date Then
                ' Formatting as four year digits, two month digits and two day digits before Val
                ' makes a later date give a larger number, so the results can be compared and
                ' sorted numerically.
                RetVal = Val(CDate(Date_To_Number).ToString("yyyyMMdd"))
            ElseIf TypeOf Date_To_Number Is DateTime Then
                RetVal = Val(CDate(Date_To_Number).ToString("yyyyMMdd"))
            End If
        Catch ex As Exception
            Dim Message As String = "Exception = " & ex.Message
            Dim MethodName As String = "GetDateNumber"
            Dim ClassName As String = "Dalc_MstCompany"
            CreateLog(Message, ClassName, MethodName)
        End Try
        Return RetVal
    End Function

    ''' <summary>
    '''     Function for converting Number to Specific Date format
    ''' </summary>
    ''' <returns>DateTime format (New DateTime(yyyy,MM,dd))</returns>
    Public Function GetNumberDate(ByVal Number_To_Date As Integer) As DateTime
        ' Zero stands for no date and returns DateTime.FromOADate(1), OLE Automation day 1,
        ' instead of raising.
        If Val(Number_To_Date) <> 0 Then
            ' The digits are taken from the text form: the first four give the year, and the last
            ' four are split into two month digits and two day digits. Eight-digit yyyyMMdd input
            ' therefore round-trips with GetDateNumber. Shorter numbers overlap these slices, and
            ' an impossible month or day makes the DateTime constructor throw, which this method
            ' does not catch.
            Return New DateTime(Val(Microsoft.VisualBasic.Left(CStr(Number_To_Date), 4)),
                                        Val(Left$(Microsoft.VisualBasic.Right(CStr(Number_To_Date), 4), 2)),
                                        Val(Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Right(CStr(Number_To_Date), 4), 2)))
        Else
            Return DateTime.FromOADate(1)
        End If
    End Function

End Class

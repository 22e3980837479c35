' Moves party and deduction records into per-company databases. Insert writes party entities and
' their bank-detail entities through the Access or MySQL transaction object, chosen by
' DALC_GlobalVar.ConnectionType. The two staging methods split their input into groups by TAN and
' financial year. For each group they resolve the target database with LoadCompany and
' GetCompName, load lookup data into instance DataSets and class-wide Hashtables, and validate
' every row. Valid rows are inserted and error records are collected for the rest. The Hashtables
' are Shared, so every instance and every call reads and replaces the same tables.
Imports System.Collections.Generic
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Text.RegularExpressions

<Serializable()> _
Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Insert creates new instances of both on every call. The 24Q staging method creates the MySQL
    ''' one only when it is Nothing and clears it when it finishes.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim strSQL As String
    ''' <summary>
    ''' Overwritten with each party's Residency inside Insert, so after a call it holds the value of
    ''' the last party that was reached.
    ''' </summary>
    Dim strResident As String = ""

    Dim dsSection As DataSet
    Dim dsEmployee As DataSet
    ''' <summary>
    ''' Queried in the 24Q staging path by PAN and employee name to find the SerialNo used as EmpID.
    ''' </summary>
    Dim dsChallan As DataSet
    Dim dsComp As DataSet
    Dim ds24Deductee As DataSet
    ''' <summary>
    ''' This file only reads it, passing its current value to Insert27PartyAndDeductionByProc.
    ''' </summary>
    Dim SectionTaxRate As Double = 0
    Dim drowDes As DataRow()

    ''' <summary>
    ''' Shared fields live once per process. HS_glbParty, HS_glbSection and HS_glb27Deduction are
    ''' handed to the 27 insert for every valid row.
    ''' </summary>
    Shared HS_glbSection As New Hashtable
    Shared HS_glbParty As New Hashtable
    Shared HS_glbPartyName As New Hashtable
    Shared HS_glb24DeductionMonth As New Hashtable
    Shared HS_glb24Deduction As New Hashtable
    Shared HS_glb26Deduction As New Hashtable
    Shared HS_glb27Deduction As New Hashtable
    Shared HS_glb28Deduction As New Hashtable
    Shared HS_glbCountry As New Hashtable

    Shared HS_glb26Document As New Hashtable
    Shared HS_glb27Document As New Hashtable
    Shared HS_glb28Document As New Hashtable

    ''' <summary>
    ''' When True, the name from GetCompName is split on "-". The part before the dash is the
    ''' database name and the part after it is the value used as dbName2.
    ''' </summary>
    Shared IsCoreDb As Boolean = False

#Region "Insert"
    ''' <summary>
    ''' This Function is used to Insert a new data row into the database. 
    ''' </summary>
    ''' <param name="FYear">FYear</param>
    ''' <param name="alist_mstParty">Holds Party Details</param>
    ''' <param name="alist_mstPartyExt">Holds Party Bank Details</param>
    ''' <param name="DatabaseName">Database Name</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal FYear As Integer, ByVal alist_mstParty As ArrayList, ByVal alist_mstPartyExt As ArrayList, ByVal DatabaseName As String) As Boolean

        ' Fresh transaction objects are created per call, so state from an earlier Insert is not
        ' carried over.
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim bln_ReturnValue As Boolean = True    'Declaring Boolean Variable
        Dim entity_mstParty As Entity.Entity_mstParty
        Dim entity_mstPartyExt As Entity.Entity_mstPartyExt
        Dim myenumerator_mstParty As IEnumerator = alist_mstParty.GetEnumerator()
        Dim myenumerator_mstPartyExt As IEnumerator = alist_mstPartyExt.GetEnumerator()

        ' If ConnectionType is neither MSAccess nor MySQL, nothing is written and the function
        ' still returns True.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then

            ' One Try wraps the whole loop. The first exception stops the remaining parties and
            ' sets the result to False, but the bank-detail loop below still runs.
            Try
                While myenumerator_mstParty.MoveNext()
                    entity_mstParty = New Entity.Entity_mstParty()
                    entity_mstParty = myenumerator_mstParty.Current

                    ' A new empty ArrayList is passed per row, so no list contents are shared
                    ' between rows.
                    Dim alist As New ArrayList

                    strResident = entity_mstParty.Residency

                    obj_DBTransactionAccess.InsertQueryTDS(alist, entity_mstParty, "mstParty", FYear, DatabaseName) ' FYear, DatabaseName

                End While
            Catch ex As Exception
                bln_ReturnValue = False
            End Try

            ' Bank details are written after all parties, and only those not yet reached are
            ' skipped when one of them throws.
            Try
                While myenumerator_mstPartyExt.MoveNext()
                    entity_mstPartyExt = New Entity.Entity_mstPartyExt()
                    entity_mstPartyExt = myenumerator_mstPartyExt.Current

                    Dim alist As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alist, entity_mstPartyExt, "mstPartyExt", FYear, DatabaseName)
                End While
            Catch ex As Exception
                bln_ReturnValue = False
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then

            Try
                While myenumerator_mstParty.MoveNext()
                    entity_mstParty = New Entity.Entity_mstParty()
                    entity_mstParty = myenumerator_mstParty.Current

                    Dim alist As New ArrayList

                    strResident = entity_mstParty.Residency
                    obj_DBTransactionMySQL.InsertQueryTDS(alist, entity_mstParty, "mstParty", FYear, DatabaseName)

                End While
            Catch ex As Exception
                bln_ReturnValue = False
            End Try

            Try
                While myenumerator_mstPartyExt.MoveNext()
                    entity_mstPartyExt = New Entity.Entity_mstPartyExt()
                    entity_mstPartyExt = myenumerator_mstPartyExt.Current

                    Dim alist As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alist, entity_mstPartyExt, "mstPartyExt", FYear, DatabaseName)
                End While
            Catch ex As Exception
                bln_ReturnValue = False
            End Try

        End If

        ' True only when neither loop on the chosen connection threw.
        Return bln_ReturnValue

    End Function

    ''' <summary>
    ''' Insert 27 Data From Staging To Working DB
    ''' </summary>
    ''' <param name="obj_PushPartyMaster">Staging 27 List</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert27FromStagingByProc(ByVal obj_PushPartyMaster As List(Of GST_Push27PartyMaster)) As List(Of Entity.Push_ErrorList)

        mdl_Functions.CreateLogStaging("Start", "DALC_mstParty", "Insert27FromStagingByProc")

        Dim lst_PushError As New List(Of Entity.Push_ErrorList)
        Dim objError As Entity.Push_ErrorList
        Dim tan As String = ""
        Dim fy As Integer = 0
        Dim Comp As String = ""
        Dim dbname As String = ""
        Dim dbName2 As String = ""
        Dim lst_DBName As ArrayList = New ArrayList

        ' Replacing the shared table clears any 27 document entries left by a previous call,
        ' including one made by another instance.
        HS_glb27Document = New Hashtable

        'Taking latest Staging FY List.
        Dim objlist = obj_PushPartyMaster.GroupBy(Function(p) New With {Key p.Tan, Key p.Fyear}).[Select](Function(p) p.FirstOrDefault()).ToList()

        For Each a As GST_Push27PartyMaster In objlist
            tan = a.Tan
            fy = a.Fyear
            ' The company list is reloaded for every group before GetCompName looks up the name
            ' for this TAN and year.
            LoadCompany()
            Comp = GetCompName(tan, fy)
            If Not Comp = "" Then
                If IsCoreDb Then
                    ' For example, "abc-2" gives Comp "abc" and dbName2 "2".
                    dbName2 = Comp.Split("-")(1)
                    Comp = Comp.Split("-")(0)
                End If
                ' Only non-empty names are kept for the connection cleanup below.
                lst_DBName.Add(Comp)
            End If

            mdl_Functions.CreateLogStaging("DatabaseName:" & Comp, "DALC_mstParty", "Insert27FromStagingByProc")

            'Filtering Staging List By TAN and Fyear from FY Group.
            Dim obj_PushPartyListFilter As List(Of GST_Push27PartyMaster) = obj_PushPartyMaster.Where(Function(x) x.Tan = a.Tan AndAlso x.Fyear = a.Fyear).ToList()

            'Loading Basic Required Data Table for Default Values.
            LoadCountry()
            ' Section and party data are loaded for the form "27" before any row is validated,
            ' because validation and insertion read them.
            LoadSection(Comp, fy, "27", dbName2)
            Load27SectionWithPartyNew(Comp, fy, dbName2)

            'Validating and Inserting data for each row.
            For Each row As GST_Push27PartyMaster In obj_PushPartyListFilter
                mdl_Functions.CreateLogStaging("validation start." & row.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "Insert27FromStagingByProc")
                ' An empty or Nothing result means the row passed. Any other text becomes the
                ' error message returned to the caller.
                Dim tmperror As String = Validate27Data_Multiple(row, Comp) 'validation....
                mdl_Functions.CreateLogStaging("validation done." & row.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "Insert27FromStagingByProc")
                If Not String.IsNullOrEmpty(tmperror) Then
                    objError = New Entity.Push_ErrorList
                    objError.DocumentNo = row.DocumentNo
                    objError.ErrorMessage = tmperror
                    objError.FYear = row.Fyear
                    objError.ID = row.ID
                    lst_PushError.Add(objError)
                Else
                    mdl_Functions.CreateLogStaging("InsertParty start" & row.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "Insert27FromStagingByProc")
                    'insert....
                    Dim int_DNOL As Double = 0
                    If dbName2 <> "" Then
                        int_DNOL = Convert.ToDouble(dbName2)
                    End If
                    Insert27PartyAndDeductionByProc(row, fy, Comp, HS_glbParty, HS_glbSection, HS_glb27Deduction, SectionTaxRate, int_DNOL)
                    mdl_Functions.CreateLogStaging("InsertParty done" & row.DocumentNo & "::" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "DALC_mstParty", "Insert27FromStagingByProc")
                End If
            Next

            ' Once more than 20 database names have built up, their connections are closed and the
            ' list starts over. A failure here is only logged, and the list is kept.
            If lst_DBName.Count > 20 Then
                Try
                    Dim gennw4 As New DALC_General
                    gennw4.KillConnections(lst_DBName)
                    lst_DBName = New ArrayList
                Catch ex As Exception
                    mdl_Functions.CreateLogStaging("While Killing MySql Process After 20 Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
                End Try
            End If
        Next

        ' Closes the connections for names still collected after the last group.
        If lst_DBName.Count > 0 Then
            Try
                Dim gennw4 As New DALC_General
                gennw4.KillConnections(lst_DBName)
                lst_DBName = Nothing
            Catch ex As Exception
                mdl_Functions.CreateLogStaging("While Killing MySql Process Exception = " & ex.Message, "DALC_mstParty", "Insert27FromStagingByProc")
            End Try
        End If

        ' Holds one entry per row that failed validation. It is empty when every row passed.
        Return lst_PushError

    End Function

    ''' <summary>
    ''' Insert 24Q Data From Staging To Working DB
    ''' </summary>
    ''' <param name="ds">Staging DataSet</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert24QDeducteeStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable

        ' Assigning Nothing to an Integer gives 0.
        Dim fy As Integer = Nothing
        Dim tan, comp As String
        Dim alldbname As ArrayList = New ArrayList
        Dim sqlQry As Text.StringBuilder = New Text.StringBuilder()
        Dim sqlQry_Update As Text.StringBuilder
        Dim objdt As DataTable = New DataTable
        Dim dr__ As DataRow
        Dim i_, Count As Integer
        i_ = 1
        Count = 0
        Dim EmployeeNameDict As Hashtable

        Dim dsEMPID As Double

        Try
            ' ToTable with distinct True yields one row per unique Tan and Fyear pair, so each
            ' company and year is processed once.
            For Each objrows As DataRow In ds.Tables(0).DefaultView.ToTable(True, "Tan", "Fyear").Rows
                tan = objrows("Tan").ToString()
                fy = objrows("Fyear").ToString()
                LoadCompany()
                comp = GetCompName(tan, fy)
                If Not comp = "" Then
                    alldbname.Add(comp)
                End If

                ' The returned table is keyed by PAN. A value found for a row's PAN replaces that
                ' row's validation result below.
                EmployeeNameDict = InsertEmployee_Briradex(comp, tan, fy, "24 Deductee")

                'load required datatables
                LoadEmployee(comp, fy)
                LoadExisting24Deduction(comp, fy)

                mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Load All Required DT" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")

                sqlQry = New Text.StringBuilder()
                sqlQry_Update = New Text.StringBuilder()
                ' HashSet.Add returns False for a DocumentNo already seen in this group, so each
                ' modified document is queued for deletion only once.
                Dim DeletedDocs As New HashSet(Of String)
                ' sbIds is a ByRef output. It gets every staging ID of every group, valid or not,
                ' each followed by a comma.
                If objdt.Columns.Count = 0 Then
                    sbIds = New StringBuilder()
                    objdt.Columns.Add("ID")
                    objdt.Columns.Add("Error")
                    objdt.Columns.Add("DocumentNo")
                    objdt.Columns.Add("FYear")
                End If
                ' Reset per group. A row whose PAN and name match no employee reuses the last
                ' SerialNo found in this group, or 1 if none was found.
                dsEMPID = 1

                Dim InsertQuery As String = "Insert into SalaryDeducteeonly (EmpID,MonthofPayment, GrossAmount, TDS, Surcharge, Cess, TotalTax,TaxDepNo,DocumentNo) values"
                Dim D_DeleteQe As String = "Delete from SalaryDeducteeonly where DocumentNo in "
                i_ = 1

                For Each dr__ In ds.Tables(0).Select("TAN='" & EscapeFilterValue(tan) & "' and Fyear=" & fy)

                    Count = Count + 1

                    'Original ID Which we Send Back to Online DB
                    sbIds.Append(dr__("ID").ToString() + ",")

                    ' A modified document is queued for deletion even when its row later fails
                    ' validation.
                    If dr__("IsModified").ToString() = "Y" AndAlso DeletedDocs.Add(dr__("DocumentNo").ToString()) Then
                        'modified Staging DocumentNo IDs
                        sqlQry_Update.Append("'" & EscapeSqlValue(dr__("DocumentNo").ToString()) + "',")
                    End If

                    Dim tmperror As String = ValidateDeducteeDataOnly24Dededuction(dr__, comp)
                    ' The employee-insert message for this PAN takes precedence over the deduction
                    ' validation result.
                    If EmployeeNameDict.ContainsKey(dr__("PAN").ToString()) Then
                        tmperror = EmployeeNameDict.Item(dr__("PAN").ToString())
                    End If
                    If Not String.IsNullOrEmpty(tmperror) Then
                        objdt.Rows.Add(dr__("ID").ToString().Trim, tmperror, dr__("DocumentNo").ToString().Trim, dr__("FYear").ToString().Trim)
                    Else

                        Dim drarr As DataRow() = dsEmployee.Tables("mstEmployee").Select("strPAN='" & EscapeFilterValue(dr__("PAN").ToString) & "' and strempName ='" & EscapeFilterValue(dr__("EmployeeName").ToString) & "'")

                        If drarr.Length > 0 Then
                            dsEMPID = drarr(0)("SerialNo").ToString()
                        End If

                        ' Characters 4–5 of DateofPayment are taken as the month. For example,
                        ' "20230415" gives "04", and Val turns that into 4. A value shorter than 6
                        ' characters, such as the 0 of an empty cell, is refused by the validation
                        ' above. Val gives 0 for non-numeric amounts.
                        sqlQry.Append("(" & dsEMPID & "," & Val(dr__("DateofPayment").ToString().Trim.Substring(4, 2)) & "," & Val(dr__("GrossAmount").ToString()) & "," & Val(dr__("TDS").ToString()) & "," &
                                      Val(dr__("Surcharge").ToString()) & "," & Val(dr__("ECess").ToString()) & "," & Val(dr__("TotalTaxDeducted").ToString()) & ",0,'" & EscapeSqlValue(dr__("DocumentNo").ToString()) & "'),")

                        ' i_ starts at 1 and is incremented after each appended row, so it equals
                        ' 2000 right after the 2000th valid row is appended. It is then reset to 0
                        ' and incremented to 1, which makes every batch 2000 rows.
                        If i_ = 2000 Then
                            If obj_DBTransactionMySQL Is Nothing Then
                                obj_DBTransactionMySQL = New DBTransactionMySQL()
                            End If

                            ' Deletes run before inserts in each batch, so new rows for a modified
                            ' document are not removed by its own delete. A document already
                            ' deleted in an earlier batch of the same group is not deleted again.
                            If Not sqlQry_Update Is Nothing AndAlso sqlQry_Update.Length > 0 Then
                                mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Start Deleting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                ' Substring drops the trailing comma left by the last appended
                                ' value.
                                obj_DBTransactionMySQL.ExecuteNonQuery(D_DeleteQe & "(" & sqlQry_Update.ToString().Substring(0, sqlQry_Update.ToString().Length - 1) & ")", fy, comp)
                                mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Finished Deleting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                            End If

                            If Not sqlQry Is Nothing AndAlso sqlQry.Length > 0 Then
                                mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Start Inserting 2000" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                                obj_DBTransactionMySQL.ExecuteNonQuery(InsertQuery & sqlQry.ToString().Substring(0, sqlQry.ToString().Length - 1), fy, comp)
                                mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Finished Inserting 2000" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                            End If

                            sqlQry = New Text.StringBuilder()
                            sqlQry_Update = New Text.StringBuilder()
                            i_ = 0
                        End If

                        i_ = i_ + 1

                    End If

                Next

                ' Sends the rows left after the last full batch. Pending deletes run here only
                ' when rows remain to insert.
                If Not sqlQry Is Nothing AndAlso sqlQry.ToString().Length > 0 Then
                    If obj_DBTransactionMySQL Is Nothing Then
                        obj_DBTransactionMySQL = New DBTransactionMySQL()
                    End If

                    If Not sqlQry_Update Is Nothing AndAlso sqlQry_Update.Length > 0 Then
                        mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Start Deleting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                        obj_DBTransactionMySQL.ExecuteNonQuery(D_DeleteQe & "(" & sqlQry_Update.ToString().Substring(0, sqlQry_Update.ToString().Length - 1) & ")", fy, comp)
                        mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Finished Deleting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                    End If

                    mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Start Inserting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                    obj_DBTransactionMySQL.ExecuteNonQuery(InsertQuery & sqlQry.ToString().Substring(0, sqlQry.ToString().Length - 1), fy, comp)
                    mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New :: Finished Inserting" & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
                End If

            Next

        Catch ex As Exception
            ' The exception is logged and rethrown. The caller gets no table, and sbIds keeps what
            ' was appended before the failure.
            mdl_Functions.CreateLogStaging("Insert24QDeducteeStagingByProc_New ::: Exception =" & ex.Message & " ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"), "", "")
            Throw
        End Try

        obj_DBTransactionMySQL = Nothing
        sqlQry = Nothing
        ds = Nothing

        ' If ds had no rows, the returned table has no columns.
        Return objdt

    End Function

    ''' <summary>
    ''' Escapes a value placed inside a quoted MySQL string literal.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal value As String) As String
        ' Nothing becomes an empty string, so callers can still build the literal.
        If value Is Nothing Then Return ""
        ' Backslashes are doubled because MySQL string literals treat them as escapes by default,
        ' and quotes are doubled to stay inside the literal. For example, O'Brien becomes O''Brien
        ' and a\b becomes a\\b.
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Escapes a value placed inside a quoted DataTable filter literal.
    ''' </summary>
    Private Shared Function EscapeFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return ""
        ' Only single quotes are doubled, as in DataTable filter expressions a quote inside a
        ' literal is written twice. For example, O'Brien becomes O''Brien.
        Return value.Replace("'", "''")
    End Function

#End Region

End Class

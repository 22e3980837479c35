' Creates a new company from an imported company row and starts its own database. CreateNewcompany
' picks the next company ID and inserts the mstCompany row. It then copies the related
' MstCompanyExt and TANRegistration rows and creates a TDSComp<id> database. It tracks that
' database in ALconn, points Glb_ConStr at it, and builds and updates its tables. Every helper
' logs its errors and returns without rethrowing, so a failure in one step does not stop the steps
' after it. The Import button sets the port and starts ImportFromSingleuser4.
Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies at most one MstCompanyExt row of the old OrgCode under the new code. The "" &amp;
    ''' prefix turns DBNull values into empty strings. When no row is found, nothing is inserted.
    ''' </summary>
    Private Sub InsertCompanyMasterExt(ByVal Fyear As Integer, ByVal Orgcode As String, ByVal NewOrgcode As String, ByVal TANNO As String)
        Dim SqlQuery As String
        Dim DsTemp As New DataSet
        Dim rowTemp As DataRow
        Try

            SqlQuery = ""
            SqlQuery = "Select top 1 * From MstCompanyExt where OrgCode ='" & Replace(Orgcode, "'", "''") & "'"
            DsTemp = GetDataset(SqlQuery)
            For Each rowTemp In DsTemp.Tables(0).Rows
                ' NewOrgcode is placed in the SQL text, not bound as a parameter. @p0 to @p10
                ' follow the order of the values passed below.
                SqlQuery = "Insert into MstCompanyExt(OrgCode,MinistryCode,PAOCode,DDOCode,PAORegiNo,DDORegiNo,Other1,Other2,Other3,STD,RespSTD,Ainno) Values ('" & NewOrgcode & "',@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10)"
                issuceed = ExecuteNonQuery(SqlQuery, Fyear, Database_Main, "" & rowTemp("MinistryCode"), "" & rowTemp("PAOCode"), "" & rowTemp("DDOCode"), "" & rowTemp("PAORegiNo"), "" & rowTemp("DDORegiNo"), "" & rowTemp("Other1"), "" & rowTemp("Other2"), "" & rowTemp("Other3"), "" & rowTemp("STD"), "" & rowTemp("RespSTD"), "" & rowTemp("Ainno"))
            Next
        Catch ex As Exception
            CreateLog(ex.Message, Me.Name, "InsertCompanyMasterExt")
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first TANRegistration row with this TAN and inserts it again with the same three
    ''' values on Database_Main. When no row matches, nothing is inserted.
    ''' </summary>
    Private Sub InsertTANRegistration(ByVal Fyear As Integer, ByVal TANNO As String)
        Dim SqlQuery As String
        Dim DsTemp As New DataSet
        Dim rowTemp As DataRow
        Try
            SqlQuery = "Select top 1 * From TANRegistration where tanregno ='" & Replace(TANNO, "'", "''") & "'"
            DsTemp = GetDataset(SqlQuery)
            For Each rowTemp In DsTemp.Tables(0).Rows
                SqlQuery = "Insert into TANRegistration(strUserName,strPassword,tanregno)Values(@p0,@p1,@p2)"
                issuceed = ExecuteNonQuery(SqlQuery, Fyear, Database_Main, "" & rowTemp("strUserName"), "" & rowTemp("strPassword"), "" & rowTemp("tanregno"))
            Next
        Catch ex As Exception
            CreateLog(ex.Message, Me.Name, "InsertTANRegistration")
        End Try
    End Sub

    Private Sub CreateNewcompany(ByVal Fyear As Integer, ByRef DROW() As DataRow)

        Dim MyDataset22 As New DataSet
        Dim SqlConnectionstring, SqlQuery As String
        ' For example, Fyear 2023 gives "2023-2024". Left 4 returns 2023, so CancelDate is 1 Apr
        ' 2023, StartDate 1 Apr 2024 and EndDate 31 Mar 2025.
        Dim NewDataBase1 As String = Fyear & "-" & Fyear + 1

        Try

            Dim CancelDate As Date = "1/Apr/" & Val(Microsoft.VisualBasic.Left(NewDataBase1, 4))
            Dim txtAssYear As Date = "31/Mar/" & Val(Microsoft.VisualBasic.Left(NewDataBase1, 4)) + 1
            Dim StartDate As Date = "01/Apr/" & Val(Microsoft.VisualBasic.Left(NewDataBase1, 4)) + 1
            Dim EndDate As Date = "31/Mar/" & Val(Microsoft.VisualBasic.Left(NewDataBase1, 4)) + 2
            Dim ConnString As String = Microsoft.VisualBasic.Right(StartDate, 4) & "  -  " & Microsoft.VisualBasic.Right(EndDate, 4)


            Dim rowTemp As DataRow
            Dim MydataTemp As New DataSet
            Dim NewOrgCode As Integer = 0
            ' The new ID is MAX(ID) + 1, so a maximum of 41 gives 42. On an empty table MAX
            ' returns NULL, Val("") is 0, and the result is 1.
            MydataTemp = GetDataset_Multiuser("Select MAX(ID) from mstCompany", "mstCompany", Database_Main)
            If MydataTemp.Tables(0).Rows.Count > 0 Then
                NewOrgCode = Val("" & MydataTemp.Tables(0).Rows(0).Item(0)) + 1
            Else
                NewOrgCode = 1
            End If


            ' @p0 to @p27 bind in the order of the ExecuteNonQuery arguments below. A column added
            ' here needs its value at the same position there. AYearFrom and AYearTo come from
            ' StartDate and EndDate, and FinancialYear is Year(CancelDate), which equals Fyear.
            SqlQuery = "Insert into mstCompany(id,OrgCode,OrgName,DisplayName,Block1,Build2,PostOffice3,SubDivi4,Town,State,Pincode,Email,OrgType,AYearFrom,AYearTo,PANNo,PANWard,TANNo,TANWard,Status,RespName,RespDesignation,RespAddress1,RespAddress2,RespAddress3,RespAddress4,RespAddress5,RespState,RespPincode,WhetherTDSAss,AssesseeCode," & StrFormt("[UserName]") & "," & StrFormt("[password]") & ",TelePhone,FaxNo,RespTelePhone,FinancialYear,IsCompDel,ResPan,ITDPassword,RespFatherName) " &
                        "Values (" & NewOrgCode & ",'" & NewOrgCode & "',@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10," & StrDateFormtQuery(StartDate) & "," & StrDateFormtQuery(EndDate) & ",@p11,' ',@p12,'',@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20,@p21,@p22,'YES','','admin',' ',@p23,'',@p24," & Year(CancelDate) & "," & 0 & ",@p25,@p26,@p27)"
            issuceed = ExecuteNonQuery(SqlQuery, Fyear, Database_Main, NullCheckString(DROW(0).Item("OrgName")).Trim(), NullCheckString(DROW(0).Item("DisplayName")), NullCheckString(DROW(0).Item("Block1")), NullCheckString(DROW(0).Item("Build2")), NullCheckString(DROW(0).Item("PostOffice3")), NullCheckString(DROW(0).Item("SubDivi4")), NullCheckString(DROW(0).Item("Town")), "" & DROW(0).Item("State"), NullCheckString(DROW(0).Item("Pincode")), NullCheckString(DROW(0).Item("Email")).Trim(), NullCheckString(DROW(0).Item("OrgType")), NullCheckString(DROW(0).Item("PANNo")), NullCheckString(DROW(0).Item("TANNo")), NullCheckString(DROW(0).Item("Status")), NullCheckString(DROW(0).Item("RespName")), NullCheckString(DROW(0).Item("RespDesignation")), NullCheckString(DROW(0).Item("RespAddress1")), NullCheckString(DROW(0).Item("RespAddress2")), NullCheckString(DROW(0).Item("RespAddress3")), NullCheckString(DROW(0).Item("RespAddress4")), NullCheckString(DROW(0).Item("RespAddress5")), "" & DROW(0).Item("RespState"), "" & DROW(0).Item("RespPincode"), "" & DROW(0).Item("TelePhone"), NullCheckString(DROW(0).Item("RespTelePhone")), Trim(NullCheckString(DROW(0).Item("ResPan"))), Trim(NullCheckString(DROW(0).Item("ITDPassword"))), Trim(NullCheckString(DROW(0).Item("RespFatherName"))))

            ' The source rows are found by the old OrgCode and TANNo, after the new mstCompany row
            ' exists.
            InsertCompanyMasterExt(Fyear, CStr(DROW(0).Item("OrgCode")), CStr(NewOrgCode), CStr(DROW(0).Item("TANNo")))
            InsertTANRegistration(Fyear, CStr(DROW(0).Item("TANNo")))
            ' The database is named from the new ID, for example TDSComp42.
            issuceed = ExecuteNonQuery("Create Database TDSComp" & NewOrgCode, Fyear, Database_Main)

            ' Outside MULTIUSER, NewDataBaseComp keeps its earlier value, and that value is what
            ' gets added to ALconn.
            If Glb_TDSType = "MULTIUSER" Then
                NewDataBaseComp = "Tdscomp" & NewOrgCode

            End If
            ALconn.Add(NewDataBaseComp)
            ' Once ALconn holds more than 18 names, MULTIUSER kills those connections and starts
            ' an empty list. The name just added is dropped from the list as well.
            If ALconn.Count > 18 Then
                If Glb_TDSType = "MULTIUSER" Then
                    KillConnections(ALconn)
                    ALconn = New ArrayList
                End If
            End If
            ' Glb_ConStr is set to Tdscomp<id> before the tables are created and updated.
            ReturnConstr(Val(NewOrgCode))
            CreateTableforTdsmain(NewDataBaseComp, Fyear)
            UpdateTableNew(NewDataBaseComp, Fyear)
            MydataTemp = New DataSet
            MydataTemp = GetDataset_Multiuser("Select MAX(ID) from mstCompany", "mstCompany", Database_Main)

        Catch ex As Exception
            ' No step is undone here. Rows and databases created before the failure stay in place.
            CreateLog(ex.Message, Me.Name, "CreateNewcompany")
        End Try

    End Sub

    Private Sub cmd_Import_Click(sender As Object, e As EventArgs) Handles cmd_Import.Click
        ' An empty box leaves Glb_Portno at its earlier value.
        If txtPortno.Text <> "" Then
            Glb_Portno = txtPortno.Text
        End If
        ImportFromSingleuser4()

    End Sub

End Class

' Imports staged deductee or collectee parties for one TAN, financial year and form into the MySQL
' party master, attaching the matching tax section to each party. It returns the rows it could not
' import, with a reason for each. Each staging row is validated and matched against the loaded
' mstParty rows by PAN and name. A row for a new party queues SQL for the party, its extension row
' and its section. A row for an existing party queues only a missing section. A second section for
' a party first created in the same pass is held back and fed through another pass after the
' queued SQL has run. The method shares the class-level dsSection, HS_glbParty, HS_glbPartyName
' and obj_DBTransactionMySQL with the members it calls.
Imports Entity
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data
Imports Oracle.ManagedDataAccess.Client
Imports System.Web
Imports E_Filling

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Imports parties for form 26, 27 or 28 and returns a Hashtable keyed "PAN-Name-Section", each
    ''' key holding the first error found for it. A blank CompID leaves the CompId and Fyear columns
    ''' out of every insert. An exception stops the import, is logged, and returns only the errors
    ''' gathered so far.
    ''' </summary>
    Public Function InsertParty_Briradex(ByVal DatabaseName As String, ByVal Tan As String,
                               ByVal FYear As String, ByVal FormType As String, ByVal CompID As String) As Hashtable
        ' The ContainsKey checks keep only the first message per key, so a later problem for the
        ' same PAN, name and section is not reported.
        Dim hst_ErrRecord As New Hashtable
        ' Holds the rows for the current pass: all distinct staging parties at first, then only
        ' the rows deferred by the previous pass.
        Dim dsError As DataSet

        Dim TotalCount As Double = 0

        ' These are declared outside the loop, but each new-party row from 2026 onward reassigns
        ' them before they are used in SQL.
        Dim SectionNewITAct As String = ""
        Dim CodeNewITAct As String = ""
        Dim TaxSection As String = ""
        Try
            'FOR COLLECTEE NAME UPDATION BY CRETERIA 'THUS'
            Dim DeducteeName As String = "DeducteeName"
            If FormType = "28" Then
                DeducteeName = "CollecteeName"
            End If

            dsError = LoadStagingDistinctParty(Tan, FYear, FormType)

            Dim lstCompID_MultipleParty As ArrayList
            Dim lstCompID_NotRegister As ArrayList

            ' Each pass queues and runs its SQL at the end. A pass that creates a party cannot
            ' also attach a second section to it, so such rows go to dtError and become the whole
            ' input of the next pass.
            Do
                ' Runs at the start of every pass, before the mstParty and SectionDetail lookups
                ' below read dsSection.
                LoadSection(DatabaseName, FYear, FormType, CompID)

                ' Stored as the Residency of every party created in this call: form 27 gives
                ' Non-Resident, form 28 gives Resident For TCS, and any other form gives Resident.
                Dim ResidencyDesc As String = "Resident"
                If FormType = "27" Then
                    ResidencyDesc = "Non-Resident"
                ElseIf FormType = "28" Then
                    ResidencyDesc = "Resident For TCS"
                End If

                ' Has the same schema as the staging table, so ImportRow keeps every column and
                ' the table can replace table 0 for the next pass.
                Dim dtError As DataTable = dsError.Tables(0).Clone
                ' Reset each pass, because parties queued in the previous pass are now in the
                ' database and are found by the mstParty lookup instead.
                HS_glbParty = New Hashtable
                HS_glbPartyName = New Hashtable

                lstCompID_MultipleParty = New ArrayList
                lstCompID_NotRegister = New ArrayList
                Dim lstAlterTable As New ArrayList

                ' These run at the end of every pass, before the party inserts. The mstparty
                ' insert supplies no ID, so it depends on ID being AUTO_INCREMENT.
                lstAlterTable.Add("ALTER TABLE `detailoftaxded26` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27eq` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `mstparty` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `mstemployee` MODIFY COLUMN `SerialNo` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`SerialNo`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded26` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27eq` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")

                If dsError Is Nothing Then Exit Do
                For Each drStagingParty As DataRow In dsError.Tables(0).Rows
                    Dim blnFlagNewParty As Boolean = False
                    Dim newPID As Double = 0
                    TotalCount += 1

                    ' A non-empty result is the validation error. The row is recorded and nothing
                    ' is queued for it.
                    Dim VResult As String = ValidateDataParty_New(drStagingParty, DatabaseName, FormType)
                    If Not String.IsNullOrEmpty(VResult) Then
                        ' Both branches record the row under the same PAN-Name-Section key.
                        If drStagingParty("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                            If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), VResult)
                            End If
                        Else
                            If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), VResult)
                            End If
                        End If
                    Else
                        'CHECK WHETHER PARTY ALREADY EXIST OR NOT
                        If Not dsSection Is Nothing Then
                            ' The existence check runs only when LoadSection produced the
                            ' SectionDetailWithParty table. Otherwise every valid row takes the
                            ' new-party path.
                            If Not dsSection.Tables("SectionDetailWithParty") Is Nothing Then
                                If TotalCount = 50 Then
                                    TotalCount = 50
                                End If
                                ' PANNOTAVBL is a placeholder that many parties share, so PAN and
                                ' display name must both match in one filter. Single quotes in the
                                ' name are doubled for the filter expression.
                                If drStagingParty("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                    Dim dr As DataRow() = dsSection.Tables("mstParty").Select("PANNo='" & drStagingParty("PAN") & "' and PartyDisplayName='" & drStagingParty(DeducteeName).ToString.Trim.Replace("'", "''") & "'")
                                    If dr.Length > 0 Then
                                        blnFlagNewParty = True
                                        newPID = Val(dr(0)("Id"))
                                    End If
                                Else
                                    ' For a real PAN, the rows are filtered by PAN, then the
                                    ' trimmed names are compared upper-cased. If several rows
                                    ' match, the Id of the last one is used.
                                    Dim drPAN() As DataRow = dsSection.Tables("mstParty").Select("PANNo='" & drStagingParty("PAN").ToString.Trim & "'")
                                    If drPAN.Length > 0 Then
                                        For Each drPAN_C As DataRow In drPAN

                                            If drStagingParty("PAN").ToString.Trim = drPAN_C("PANNo").ToString.Trim And drStagingParty(DeducteeName).ToString.Trim.ToUpper = drPAN_C("PartyDisplayName").ToString.Trim.ToUpper Then
                                                blnFlagNewParty = True
                                                newPID = Val(drPAN_C("Id"))
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                        If drStagingParty("Section") = "194I" Then
                            If drStagingParty("Rate") = "2" Then
                                TotalCount = TotalCount
                            End If
                        End If
                        ' blnFlagNewParty is True when an existing party matched, so this branch
                        ' creates a new party.
                        If Not blnFlagNewParty Then
                            Dim PartyType As String = "1"
                            Try
                                ' PartyType comes from the fourth PAN character: C gives "2", F
                                ' gives "4" on form 26 only, and anything else gives "1". For
                                ' example, a form 26 PAN whose fourth character is F gets Status
                                ' "4". A PAN shorter than 10 characters keeps "1".
                                If drStagingParty("PAN").ToString.Trim.Length >= 10 Then
                                    If FormType = "26" Then
                                        PartyType = IIf(drStagingParty("PAN").ToString.Trim.Substring(3, 1) = "C", "2", IIf(drStagingParty("PAN").ToString.Trim.Substring(3, 1) = "F", "4", "1"))
                                    Else
                                        PartyType = IIf(drStagingParty("PAN").ToString.Trim.Substring(3, 1) = "C", "2", "1")
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                            ' The description joins the section in both the master-section filter
                            ' and the value stored in the dedup hashtables.
                            Dim SectionDescription As String = ""
                            If FormType = "26" Then
                                SectionDescription = GetSecDescription_Briradex(drStagingParty, Val(FYear))
                            ElseIf FormType = "27" Then
                                SectionDescription = Get27SecDescription_Briradex(drStagingParty, Val(FYear))
                            ElseIf FormType = "28" Then
                                SectionDescription = Get28SecDescription_Briradex(drStagingParty, Val(FYear))
                            End If

                            ' A placeholder-PAN party seen earlier in this pass with the same
                            ' description and section is a pure duplicate and is dropped. With a
                            ' different section it is deferred to the next pass through dtError.
                            If drStagingParty("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                If HS_glbParty.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)) Then
                                    If HS_glbParty(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)).ToString.Trim.ToUpper = SectionDescription.Trim.ToUpper & "-" & drStagingParty("Section").ToString.ToUpper Then Continue For
                                    dtError.ImportRow(drStagingParty)
                                    Continue For
                                End If
                            Else
                                ' A real-PAN party seen earlier in this pass is deferred if its
                                ' description or section differs. It is then skipped once its name
                                ' is in HS_glbPartyName, so the party is not queued a second time.
                                If HS_glbParty.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)) Then
                                    If HS_glbParty(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)).ToString.Trim.ToUpper <> SectionDescription.Trim.ToUpper & "-" & drStagingParty("Section").ToString.ToUpper Then
                                        dtError.ImportRow(drStagingParty)
                                    End If
                                    If HS_glbPartyName.ContainsKey(drStagingParty(DeducteeName)) Then
                                        Continue For
                                    End If
                                End If
                            End If

                            Dim drSec() As DataRow
                            ' FYear is a string compared with a number, so it is converted before
                            ' the comparison.
                            If FYear >= 2026 Then
                                ' Both new-act forms of this section are mapped to their 1023 and
                                ' D(a) counterparts before the master lookup. The 194C rule below
                                ' then decides again between D(a) and D(b).
                                If drStagingParty("Section").Trim = "1024" Then
                                    drStagingParty("Section") = "1023"
                                End If
                                If drStagingParty("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                                    drStagingParty("Section") = "393(1) [Table Sl. No. 6 (i).D(a)]"
                                End If

                                ' Master sections are the rows with PartyID=0. From 2026 a staging
                                ' section may match the old section code, the new-act section or
                                ' the new-act code.
                                drSec = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and (TaxSection='" & drStagingParty("Section") & "' OR SectionNewITAct='" & drStagingParty("Section") & "' OR CodeNewITAct='" & drStagingParty("Section") & "')" & " and description='" & SectionDescription & "'")

                                If drSec.Length > 0 Then
                                    TaxSection = drSec(0)("TaxSection").ToString
                                    SectionNewITAct = drSec(0)("SectionNewITAct").ToString
                                    CodeNewITAct = drSec(0)("CodeNewITAct").ToString
                                Else
                                    If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                        hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), "Section not found in master")
                                    End If
                                    Continue For
                                End If

                                ' Example: staging "1024" becomes "1023" and finds a master row
                                ' whose TaxSection is 194C. If the PAN's fourth character is C,
                                ' the stored values become D(b) and 1024. If it is P or H, the
                                ' master's values are kept.
                                If TaxSection.Trim.ToUpper = "194C" AndAlso drStagingParty("PAN").ToString.Trim.Substring(3, 1) <> "P" AndAlso drStagingParty("PAN").ToString.Trim.Substring(3, 1) <> "H" Then
                                    SectionNewITAct = "393(1) [Table Sl. No. 6 (i).D(b)]"
                                    CodeNewITAct = "1024"
                                End If
                            Else
                                ' Before 2026 only TaxSection is matched, and no new-act columns
                                ' are written.
                                drSec = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and TaxSection='" & drStagingParty("Section") & "' and description='" & SectionDescription & "'")
                                If drSec.Length = 0 Then
                                    If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                        hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), "Section not found in master")
                                    End If
                                    Continue For
                                End If
                            End If
                            Dim strMaster As String = ""
                            Dim strExtMaster As String = ""

                            ' A non-empty CompID is inserted unquoted, as are the FYear and the
                            ' master's form, TaxRate and Surcharge values.
                            If CompID <> "" Then

                                If FYear > 2025 Then
                                    ' strMaster ends by selecting max(id) from mstparty.
                                    ' strExtMaster refers to the new party as the literal
                                    ' MaxPartyId rather than a number.
                                    strMaster = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency,CompID,Fyear) values('" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty("PAN").ToString) & "','" & PartyType & "','" & ResidencyDesc & "'," & CompID & "," & FYear & ");select max(id) from mstparty;"
                                    strExtMaster = "insert into mstpartyext (PartyId,CompID,Fyear) values(MaxPartyId," & CompID & "," & FYear & ");insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge,CompID,Fyear,SectionNewITAct, CodeNewITAct) values(MaxPartyId, '" & MySqlHelper.EscapeString(TaxSection) & "','" & MySqlHelper.EscapeString(drSec(0)("Description").ToString) & "'," & drSec(0)("form") & "," & drSec(0)("TaxRate") & "," & drSec(0)("Surcharge") & "," & CompID & "," & FYear & ",'" & MySqlHelper.EscapeString(SectionNewITAct) & "','" & MySqlHelper.EscapeString(CodeNewITAct) & "');"
                                Else
                                    strMaster = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency,CompID,Fyear) values('" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty("PAN").ToString) & "','" & PartyType & "','" & ResidencyDesc & "'," & CompID & "," & FYear & ");select max(id) from mstparty;"
                                    ' Before 2026 the staging Section is stored as TaxSection. It
                                    ' equals the master's TaxSection because the filter matched on
                                    ' it.
                                    strExtMaster = "insert into mstpartyext (PartyId,CompID,Fyear) values(MaxPartyId," & CompID & "," & FYear & ");insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge,CompID,Fyear) values(MaxPartyId,'" & MySqlHelper.EscapeString(drStagingParty("Section").ToString) & "','" & MySqlHelper.EscapeString(drSec(0)("Description").ToString) & "'," & drSec(0)("form") & "," & drSec(0)("TaxRate") & "," & drSec(0)("Surcharge") & "," & CompID & "," & FYear & ");"
                                End If

                            Else
                                If FYear > 2025 Then
                                    strMaster = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency) values('" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty("PAN").ToString) & "','" & PartyType & "','" & ResidencyDesc & "');select max(id) from mstparty;"
                                    strExtMaster = "insert into mstpartyext (PartyId) values(MaxPartyId);insert into SectionDetail (PartyId,TaxSection,SectionNewITAct, CodeNewITAct,Description,form,TaxRate,Surcharge) values(MaxPartyId,'" & MySqlHelper.EscapeString(TaxSection) & "','" & MySqlHelper.EscapeString(SectionNewITAct) & "','" & MySqlHelper.EscapeString(CodeNewITAct) & "','" & MySqlHelper.EscapeString(drSec(0)("Description").ToString) & "'," & drSec(0)("form") & "," & drSec(0)("TaxRate") & "," & drSec(0)("Surcharge") & ");"
                                Else
                                    strMaster = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency) values('" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty(DeducteeName).ToString) & "','" & MySqlHelper.EscapeString(drStagingParty("PAN").ToString) & "','" & PartyType & "','" & ResidencyDesc & "');select max(id) from mstparty;"
                                    strExtMaster = "insert into mstpartyext (PartyId) values(MaxPartyId);insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge) values(MaxPartyId,'" & MySqlHelper.EscapeString(drStagingParty("Section").ToString) & "','" & MySqlHelper.EscapeString(drSec(0)("Description").ToString) & "'," & drSec(0)("form") & "," & drSec(0)("TaxRate") & "," & drSec(0)("Surcharge") & ");"
                                End If
                            End If

                            ' The two statements are queued as an adjacent pair in this order, and
                            ' ExecuteNonQueryTDS_MultipleParty receives the whole list.
                            lstCompID_MultipleParty.Add(strMaster)
                            lstCompID_MultipleParty.Add(strExtMaster)
                            ' Recording the party here is what lets later rows in the same pass be
                            ' detected as duplicates or deferred.
                            If drStagingParty("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                If Not HS_glbParty.Contains(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)) Then
                                    HS_glbParty.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName), SectionDescription & "-" & drStagingParty("Section"))
                                End If
                            Else
                                If Not HS_glbParty.Contains(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName)) Then
                                    HS_glbParty.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName), SectionDescription & "-" & drStagingParty("Section"))
                                End If
                                If Not HS_glbPartyName.Contains(drStagingParty(DeducteeName)) Then
                                    HS_glbPartyName.Add(drStagingParty(DeducteeName), SectionDescription & "-" & drStagingParty("Section"))
                                End If
                            End If
                        Else
                            ' An existing party was found with Id newPID. Only its section link
                            ' may need to be added.
                            Dim SectionDescription As String = ""
                            If FormType = "26" Then
                                SectionDescription = GetSecDescription_Briradex(drStagingParty, Val(FYear))
                            ElseIf FormType = "27" Then
                                SectionDescription = Get27SecDescription_Briradex(drStagingParty, Val(FYear))
                            ElseIf FormType = "28" Then
                                SectionDescription = Get28SecDescription_Briradex(drStagingParty, Val(FYear))
                            End If
                            Dim drSec() As DataRow
                            If FYear > 2025 Then
                                If drStagingParty("Section").Trim = "1024" Then
                                    drStagingParty("Section") = "1023"
                                End If
                                If drStagingParty("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                                    drStagingParty("Section") = "393(1) [Table Sl. No. 6 (i).D(a)]"
                                End If
                                ' The query checks whether the party already has this section,
                                ' using the same normalization and three-way match as the
                                ' new-party path. If so, nothing is queued.
                                drSec = dsSection.Tables("SectionDetailWithParty").Select("PartyID=" & newPID & " and Form=" & FormType & " and (TaxSection='" & drStagingParty("Section") & "' OR SectionNewITAct='" & drStagingParty("Section") & "' OR CodeNewITAct='" & drStagingParty("Section") & "' " & ") " & " and description='" & SectionDescription & "'")
                            Else
                                drSec = dsSection.Tables("SectionDetailWithParty").Select("PartyID=" & newPID & " and Form=" & FormType & " and TaxSection='" & drStagingParty("Section") & "' and description='" & SectionDescription & "'")
                            End If
                            If drSec.Length = 0 Then
                                Dim strMaster As String = ""
                                If Convert.ToInt32(FYear) > 2025 Then
                                    ' The missing section is copied from the master row with
                                    ' PartyID=0. If no master row matches, the row is reported and
                                    ' skipped.
                                    Dim drSecUpper() As DataRow = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and (TaxSection='" & drStagingParty("Section") & "' OR SectionNewITAct='" & drStagingParty("Section") & "' OR CodeNewITAct='" & drStagingParty("Section") & "' " & ") " & "and description='" & SectionDescription & "'")
                                    If drSecUpper.Length = 0 Then
                                        If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                            hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), "Section not found in master")
                                        End If
                                        Continue For
                                    End If
                                    Dim SectionNewITActFromDB As String = drSecUpper(0)("SectionNewITAct").ToString
                                    Dim CodeNewITActFromDB As String = drSecUpper(0)("CodeNewITAct").ToString
                                    ' Applies the same 194C PAN-type rule as for new parties, but
                                    ' to this row's own values, so the shared variables are left
                                    ' untouched.
                                    If drSecUpper(0)("TaxSection").ToString.Trim = "194C" AndAlso drStagingParty("PAN").ToString.Trim.Substring(3, 1) <> "P" AndAlso drStagingParty("PAN").ToString.Trim.Substring(3, 1) <> "H" Then
                                        SectionNewITActFromDB = "393(1) [Table Sl. No. 6 (i).D(b)]"
                                        CodeNewITActFromDB = "1024"
                                    End If

                                    If CompID <> "" Then
                                        strMaster = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,CompId,Fyear,SectionNewITAct,CodeNewITAct) values(" & newPID & ",'" & MySqlHelper.EscapeString(drSecUpper(0)("TaxSection").ToString) & "','" & MySqlHelper.EscapeString(drSecUpper(0)("Description").ToString) & "'," & drSecUpper(0)("form") & "," & drSecUpper(0)("TaxRate") & "," & drSecUpper(0)("Surcharge") & "," & CompID & "," & FYear & ",'" & MySqlHelper.EscapeString(SectionNewITActFromDB) & "','" & MySqlHelper.EscapeString(CodeNewITActFromDB) & "');"
                                    Else
                                        strMaster = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,SectionNewITAct,CodeNewITAct) values(" & newPID & ",'" & MySqlHelper.EscapeString(drSecUpper(0)("TaxSection").ToString) & "','" & MySqlHelper.EscapeString(drSecUpper(0)("Description").ToString) & "'," & drSecUpper(0)("form") & "," & drSecUpper(0)("TaxRate") & "," & drSecUpper(0)("Surcharge") & ",'" & MySqlHelper.EscapeString(SectionNewITActFromDB) & "','" & MySqlHelper.EscapeString(CodeNewITActFromDB) & "');"
                                    End If
                                Else
                                    Dim drSecUpper() As DataRow = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and TaxSection='" & drStagingParty("Section") & "' and description='" & SectionDescription & "'")
                                    If drSecUpper.Length = 0 Then
                                        If Not hst_ErrRecord.ContainsKey(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section")) Then
                                            hst_ErrRecord.Add(drStagingParty("PAN") & "-" & drStagingParty(DeducteeName) & "-" & drStagingParty("Section"), "Section not found in master")
                                        End If
                                        Continue For
                                    End If
                                    If CompID <> "" Then
                                        strMaster = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,CompId,Fyear) values(" & newPID & ",'" & MySqlHelper.EscapeString(drStagingParty("Section").ToString) & "','" & MySqlHelper.EscapeString(drSecUpper(0)("Description").ToString) & "'," & drSecUpper(0)("form") & "," & drSecUpper(0)("TaxRate") & "," & drSecUpper(0)("Surcharge") & "," & CompID & "," & FYear & ");"
                                    Else
                                        strMaster = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge) values(" & newPID & ",'" & MySqlHelper.EscapeString(drStagingParty("Section").ToString) & "','" & MySqlHelper.EscapeString(drSecUpper(0)("Description").ToString) & "'," & drSecUpper(0)("form") & "," & drSecUpper(0)("TaxRate") & "," & drSecUpper(0)("Surcharge") & ");"
                                    End If

                                End If
                                ' Runs only when the party lacks the section. These inserts go
                                ' through ExecuteNonQueryTDS_All, separately from the new-party
                                ' pairs.
                                lstCompID_NotRegister.Add(strMaster)
                            End If
                        End If
                    End If
                Next
                ' The schema changes run first, then the new parties, then the section rows for
                ' existing parties.
                If obj_DBTransactionMySQL Is Nothing Then obj_DBTransactionMySQL = New DBTransactionMySQL
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_All(lstAlterTable, FYear, DatabaseName)
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_MultipleParty(lstCompID_MultipleParty, FYear, DatabaseName) ' INSERT PARTY
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_All(lstCompID_NotRegister, FYear, DatabaseName) ' INSERT SECTIONDETAIL
                ' An empty dtError means no rows were deferred, and the import is finished.
                If dtError Is Nothing OrElse dtError.Rows.Count <= 0 Then Exit Do
                ' The deferred rows replace the staging table, so the next pass processes only
                ' them. By then the parties they belong to have been inserted.
                If dsError.Tables.Count > 0 Then
                    dsError.Tables.RemoveAt(0)
                    dsError.Tables.Add(dtError.Copy)
                Else
                    Exit Do
                End If
            Loop

            ' Only the local references are released. The class-level hashtables keep the contents
            ' from the last pass.
            dsError = Nothing
            lstCompID_MultipleParty = Nothing
            lstCompID_NotRegister = Nothing

        Catch ex As Exception
            ' The message is written to the staging log with the method name and a timestamp
            ' accurate to milliseconds. The error is not passed on to the caller.
            Dim errorMSG As String = "InsertParty_Briradex ::: Exception =" & ex.Message & " ::: " & Now.ToString("yyyyMMdd HH:mm:ss.FFF")
            CreateLogStaging(errorMSG, "", "")
        End Try

        ' Callers get the rejected rows only through this Hashtable. Rows that were dropped as
        ' duplicates do not appear in it.
        Return hst_ErrRecord
    End Function

End Class

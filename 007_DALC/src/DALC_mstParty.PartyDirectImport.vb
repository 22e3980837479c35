' Imports party rows from an uploaded table into MySQL. The first table is reduced to distinct
' party rows for the given form type, and each row is validated. A valid row either queues a new
' party with its first section link, or queues a section link for a party already in dsSection.
' Errors are collected in a hashtable keyed by PAN, party name and section, and that hashtable is
' returned. The work runs in passes: a row for a party already queued in the current pass under a
' different section is held in noRec and retried on the next pass, after the queued SQL has run.
' HS_glbParty and HS_glbPartyName track the parties queued in the current pass and are reset each
' pass.
Imports MySql.Data.MySqlClient

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Returns a hashtable that maps "PAN-name-section" to the first error message recorded for
    ''' that key; an empty table means no row was rejected. CompId and FYear go into the SQL as
    ''' unquoted numbers. An empty CompId selects the insert forms that leave out the CompId and
    ''' Fyear columns.
    ''' </summary>
    Public Function InsertParty_DirectImport(ByVal dsmain As DataSet, ByVal DatabaseName As String, ByVal Tan As String, ByVal FYear As String, ByVal FormType As String, ByVal CompId As String) As Collections.Hashtable
        Dim ds As New DataSet
        Dim hs_Errors As New Collections.Hashtable
        Dim SectionID As String = ""
        Dim SectionNewITAct As String = ""
        Dim SectionCodeNewITAct As String = ""
        Try
            Dim ResidencyType As String

            ' Party names come from DeducteeName, or from CollecteeName for form "28".
            Dim PartyNamCol As String
            PartyNamCol = "DeducteeName"
            If FormType = "28" Then
                PartyNamCol = "CollecteeName"
            End If

            ' ToTable(True, ...) keeps one row per distinct combination of the listed columns, so
            ' identical source lines are checked once. For example, ten lines with the same party,
            ' section and rate give a single row. For a FormType not listed here, distview stays
            ' an empty table with no columns, so the row loop does nothing and only the ALTER
            ' statements run.
            Dim distview As DataTable = New DataTable()
            If FormType = "26" Then
                distview = dsmain.Tables(0).DefaultView.ToTable(True, PartyNamCol, "FYear", "TAN", "PAN", "Section", "Rate", "CertificateNo", "Sec194C", "Sec194I", "Sec194J")
            ElseIf FormType = "27" Then
                distview = dsmain.Tables(0).DefaultView.ToTable(True, PartyNamCol, "Tan", "Fyear", "PAN", "Section", "Rate", "CertificateNo", "Nature_Of_Remittance", "Country_to_which_remittance_is_made", "Flat_Door_Block_No", "Name_of_Premises", "Road_Street_Lane", "Area_Locality", "Town_District_City", "State", "PIN", "EmailId", "Contact_No", "Tax_Identification_No_Unique_Identification_No", "Is195PaymentToNonResidentRent")
            ElseIf FormType = "28" Then
                distview = dsmain.Tables(0).DefaultView.ToTable(True, PartyNamCol, "FYear", "TAN", "PAN", "Section", "Rate", "CertificateNo", "Is_Collectee_NonResident", "Is_Permanent_Establishment_in_India", "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs", "Is_Services_for_which_cash_received_exceeds_2_lacs", "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs", "Is_Tendu_leaves", "Is_Mining_and_Quarrying", "Is_Scrap", "Is_Parking_Lot", "Is_Toll_Plaza", "Is_Any_other_forest_product_not_being_timber_or_tendu_leave", "Is_Timber_obtained_under_any_mode_other_than_forest_lease", "Is_Timber_obtained_under_a_forest_lease", "Is_Alcoholic_liquor_for_human_consumption", "Is_Purchase_of_Coal_Lignite_or_Iron_Ore", "Is_Purchase_of_Bullion_or_Jewellery", "Is_Payment_for_Overseas_Tour_Package", "Is_Foreign_Remittance_under_LRS_for_education", "Is_Foreign_Remittance_under_LRS_in_other_cases", "Is_Receipt_on_Sale_of_other_goods")
            ElseIf FormType = "24" Then
                ' Form "24" switches to the "Employee Name" column and keeps only the name, FYear,
                ' TAN and PAN in the distinct view.
                PartyNamCol = "Employee Name"
                distview = dsmain.Tables(0).DefaultView.ToTable(True, PartyNamCol, "FYear", "TAN", "PAN")
            End If

            Dim lstNewPartyQueries As ArrayList
            Dim lstNewSectionQueries As ArrayList

            ' Each pass works on ds.Tables(0). The first pass holds the distinct rows; each later
            ' pass holds only the rows the previous pass deferred into noRec.
            Do
                ' Runs at the start of every pass, before any dsSection table is read, so on a
                ' retry pass it runs after the previous pass's SQL has been executed.
                Call LoadSection(DatabaseName, FYear, FormType, CompId)

                ' ResidencyType is written into each new mstparty row: "Non-Resident" for form
                ' "27", "Resident For TCS" for form "28", and "Resident" otherwise.
                ResidencyType = "Resident"

                If FormType = "27" Then
                    ResidencyType = "Non-Resident"
                ElseIf FormType = "28" Then
                    ResidencyType = "Resident For TCS"
                End If

                CreateLogStaging("InsertParty_DirectImport " & " ::: " & "START " & " ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

                ' distview is added only on the first pass; on later passes ds already holds the
                ' copy of noRec.
                If distview IsNot Nothing AndAlso ds.Tables.Count = 0 Then
                    ds.Tables.Add(distview)
                End If

                ' Clone copies the columns but not the rows, which gives an empty table to collect
                ' the rows deferred to the next pass.
                Dim noRec As DataTable = distview.Clone
                HS_glbPartyName = New Collections.Hashtable

                lstNewPartyQueries = New ArrayList
                lstNewSectionQueries = New ArrayList
                ' These statements are rebuilt and executed on every pass, ahead of the inserts.
                ' They make the ID and SerialNo columns auto-increment primary keys and add
                ' ChallanDetails to the three detail tables.
                Dim lstAlterTable As ArrayList = New ArrayList
                lstAlterTable.Add("ALTER TABLE `detailoftaxded26` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27eq` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `mstparty` MODIFY COLUMN `ID` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`ID`)")
                lstAlterTable.Add("ALTER TABLE `mstemployee` MODIFY COLUMN `SerialNo` DOUBLE  AUTO_INCREMENT, ADD PRIMARY KEY(`SerialNo`)")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded26` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")
                lstAlterTable.Add("ALTER TABLE `detailoftaxded27eq` ADD COLUMN `ChallanDetails` VARCHAR(255) DEFAULT '' ")

                ' HS_glbParty maps "PAN-name" to "description-section" for parties queued in this
                ' pass. HS_glbPartyName maps the name alone, and only for rows with a real PAN.
                HS_glbParty = New Hashtable
                If ds Is Nothing Then Exit Do

                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim PartyExist As Boolean = False
                    Dim PartyExistPartyID As Double = 0.0
                    ' A row that fails ValidateDataParty_New is reported and then skipped; only
                    ' rows with no errors reach the party lookup.
                    Dim errors As String = ValidateDataParty_New(dr, DatabaseName, FormType)

                    CreateLogStaging("InsertParty_DirectImport PAN=" & dr("PAN").ToString.ToUpper.Trim & " ::: errors=" & errors & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

                    If errors <> "" Then
                        If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                            ' The key joins PAN, name and section with "-". Because of the
                            ' ContainsKey guard, only the first message for a key is kept, and
                            ' later failures for the same key are dropped.
                            If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), errors)
                            End If
                        Else
                            If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), errors)
                            End If
                        End If
                    Else
                        ' PartyExist stays False and PartyExistPartyID stays 0 when dsSection or
                        ' its mstParty table is Nothing, so the row is then treated as a new
                        ' party.
                        If dsSection IsNot Nothing Then
                            If dsSection.Tables("mstParty") IsNot Nothing Then
                                Dim drr() As DataRow

                                ' PANNOTAVBL rows are matched on PAN and display name together,
                                ' with any quote in the name doubled for the filter. The Id of the
                                ' first match is used.
                                If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                    drr = dsSection.Tables("mstParty").Select("PANNo='" & dr("PAN") & "' and PartyDisplayName ='" & dr(PartyNamCol).ToString.Trim.Replace("'", "''") & "'")

                                    If drr.Length > 0 Then
                                        PartyExist = True
                                        PartyExistPartyID = Val(drr(0)("Id"))
                                    End If

                                Else
                                    ' Other PANs are first selected by PAN and then matched on
                                    ' trimmed PAN and trimmed, case-insensitive name. When several
                                    ' rows match, the Id of the last one is kept.
                                    drr = dsSection.Tables("mstParty").Select("PANNo='" + dr("PAN").ToString.Trim + "'")

                                    If drr.Length > 0 Then
                                        CreateLogStaging("InsertParty_DirectImport PAN=" & dr("PAN").ToString.ToUpper.Trim & " ::: Found in DataBase ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                                        For Each r As DataRow In drr
                                            If dr("PAN").ToString.Trim = r("PANNo").ToString.Trim And dr(PartyNamCol).ToString.Trim.ToUpper = r("PartyDisplayName").ToString.Trim.ToUpper Then
                                                PartyExist = True
                                                PartyExistPartyID = Val(r("Id"))
                                            End If
                                        Next
                                    Else
                                        CreateLogStaging("InsertParty_DirectImport PAN=" & dr("PAN").ToString.ToUpper.Trim & " ::: Not Found in DataBase ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                                    End If

                                End If
                            End If
                        End If

                        CreateLogStaging("InsertParty_DirectImport  ::: PanExist=" & PartyExist & ", PanExistPartyID " & PartyExistPartyID & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                        ' No matching party was found, so an mstparty insert and the inserts that
                        ' depend on it are queued.
                        If PartyExist = False Then
                            ' When the PAN has at least 10 characters, Status comes from its
                            ' fourth character (index 3): "C" gives "2", "F" gives "4" on form
                            ' "26" only, and anything else gives "1". For example, "ABCFX1234Y"
                            ' gives "4" on form 26 but "1" on form 27. An exception in this block
                            ' leaves "1".
                            Dim strpartyType As String = "1"
                            Try
                                If dr("PAN").ToString.Trim.Length >= 10 Then
                                    If FormType = "26" Then
                                        strpartyType = IIf(dr("PAN").ToString.Trim.Substring(3, 1) = "C", "2", IIf(dr("PAN").ToString.Trim.Substring(3, 1) = "F", "4", "1"))
                                    Else
                                        strpartyType = IIf(dr("PAN").ToString.Trim.Substring(3, 1) = "C", "2", "1")
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            CreateLogStaging("InsertParty_DirectImport  ::: status=" & strpartyType & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))


                            If dr("PAN").ToString.Trim = "PPPPP4545P" Then
                                dr("PAN") = dr("PAN").ToString
                            End If

                            ' SectionDesc comes from a form-specific helper and is used in both
                            ' the section lookup and the HS_glbParty value. For form "24" it stays
                            ' empty.
                            Dim SectionDesc As String = ""

                            If FormType = "26" Then
                                SectionDesc = GetSecDescription_Briradex(dr, CInt(Val(FYear)))
                            ElseIf FormType = "27" Then
                                SectionDesc = Get27SecDescription_Briradex(dr, CInt(Val(FYear)))
                            ElseIf FormType = "28" Then
                                SectionDesc = Get28SecDescription_Briradex(dr, CInt(Val(FYear)))
                            End If

                            If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                ' A party already queued in this pass is not inserted twice. If
                                ' its stored "description-section" differs from this row's
                                ' (compared without case), the row goes to noRec and gets its link
                                ' on the next pass. For example, with two rows for one party
                                ' carrying 194C and 194J, the first row queues the party and the
                                ' second is deferred. A row whose value matches the stored one is
                                ' dropped.
                                If HS_glbParty.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol)) Then
                                    If Not HS_glbParty(dr("PAN") & "-" & dr(PartyNamCol)).ToString.Trim.ToUpper = SectionDesc.Trim.ToUpper & "-" & dr("Section").ToString.ToUpper Then
                                        noRec.ImportRow(dr)
                                    End If
                                    Continue For
                                End If
                            Else
                                ' The same deferral rule applies to a real PAN. Once such a party
                                ' is queued, its name is also in HS_glbPartyName, so the row is
                                ' skipped at this point either way.
                                If HS_glbParty.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol)) Then
                                    If Not HS_glbParty(dr("PAN") & "-" & dr(PartyNamCol)).ToString.Trim.ToUpper = SectionDesc.Trim.ToUpper & "-" & dr("Section").ToString.ToUpper Then
                                        noRec.ImportRow(dr)
                                    End If

                                    If HS_glbPartyName.ContainsKey(dr(PartyNamCol)) Then
                                        Continue For
                                    End If
                                End If
                            End If

                            Dim drr() As DataRow

                            ' From FYear 2026 (the string is compared as a number), the entered
                            ' section may match TaxSection, SectionNewITAct or CodeNewITAct. Two
                            ' values are rewritten first: "1024" becomes "1023", and the D(b)
                            ' entry becomes the D(a) entry. The rewrite changes the row itself, so
                            ' later keys and error messages use the rewritten text.
                            If FYear >= 2026 Then
                                If dr("Section").Trim = "1024" Then
                                    dr("Section") = "1023"
                                End If
                                If dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                                    dr("Section") = "393(1) [Table Sl. No. 6 (i).D(a)]"
                                End If
                                ' Only template rows with PartyID=0 are searched. A miss records
                                ' "Invalid Section" under the PAN-name-section key and skips the
                                ' row.
                                drr = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and (TaxSection='" & dr("Section") & "' OR SectionNewITAct='" & dr("Section") & "' OR CodeNewITAct='" & dr("Section") & "')" & " and description='" & SectionDesc & "'")
                                If drr.Length = 0 Then
                                    If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                        hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), "Invalid Section")
                                    End If
                                    Continue For
                                End If
                                ' The first matching template row supplies the TaxSection and
                                ' new-act values written to SectionDetail.
                                SectionID = drr(0)("TaxSection")
                                SectionNewITAct = drr(0)("SectionNewITAct")
                                SectionCodeNewITAct = drr(0)("CodeNewITAct")

                                ' For TaxSection 194C, the new-act values become the D(b) entry
                                ' and code "1024" unless the PAN's fourth character is "P" or "H".
                                ' So a row entered as "1024" is looked up as "1023" and written
                                ' back as "1024" when that condition holds.
                                If SectionID.Trim.ToUpper = "194C" Then
                                    If Not dr("PAN").ToString.Trim.Substring(3, 1) = "P" AndAlso Not dr("PAN").ToString.Trim.Substring(3, 1) = "H" Then
                                        SectionNewITAct = "393(1) [Table Sl. No. 6 (i).D(b)]"
                                        SectionCodeNewITAct = "1024"
                                    End If
                                End If

                            Else
                                ' Before 2026, only TaxSection is matched against the entered
                                ' section.
                                drr = dsSection.Tables("SectionDetail").Select("PartyID=0 And Form=" & FormType & " And TaxSection='" & dr("Section") & "' and description='" & SectionDesc & "'")
                                If drr.Length = 0 Then
                                    If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                        hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), "Invalid Section")
                                    End If
                                    Continue For
                                End If

                            End If

                            ' strMSPQ inserts the party and then selects max(id). strMSPQ1 holds
                            ' the mstpartyext and SectionDetail inserts, which name MaxPartyId
                            ' rather than a numeric id.
                            Dim strMSPQ As String = ""
                            Dim strMSPQ1 As String = ""

                            ' A non-empty CompId adds the CompId and Fyear columns to each insert.
                            ' Form "27" also writes the country and address columns taken from the
                            ' row.
                            If Not CompId = "" Then
                                If FormType = "27" Then
                                    strMSPQ = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency,CountryName,District,SubDivi4,PostOffice3,Build2,Block1,CompId,Fyear) values('" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr("PAN")) & "','" & strpartyType & "','" & ResidencyType & "','" & SqlText(dr("Country_to_which_remittance_is_made")) & "','" & SqlText(dr("Town_District_City")) & "','" & SqlText(dr("Area_Locality")) & "','" & SqlText(dr("Road_Street_Lane")) & "','" & SqlText(dr("Name_of_Premises")) & "','" & SqlText(dr("Flat_Door_Block_No")) & "'," & CompId & "," & FYear & " );select max(id) from mstparty;"
                                Else
                                    strMSPQ = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency,CompId,Fyear) values('" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr("PAN")) & "','" & strpartyType & "','" & ResidencyType & "'," & CompId & "," & FYear & ");select max(id) from mstparty;"
                                End If
                                ' After 2025, SectionDetail gets the template's TaxSection plus
                                ' the new-act values; for earlier years it gets the row's own
                                ' section text.
                                If FYear > 2025 Then
                                    strMSPQ1 = "insert into mstpartyext (PartyId,CompId,Fyear) values(MaxPartyId," & CompId & "," & FYear & ");insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge,CompId,Fyear,SectionNewITAct, CodeNewITAct) values(MaxPartyId,'" & SectionID & "','" & drr(0)("Description") & "'," & drr(0)("form") & "," & drr(0)("TaxRate") & "," & drr(0)("Surcharge") & "," & CompId & "," & FYear & ",'" & SectionNewITAct & "','" & SectionCodeNewITAct & "');"
                                Else
                                    strMSPQ1 = "insert into mstpartyext (PartyId,CompId,Fyear) values(MaxPartyId," & CompId & "," & FYear & ");insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge,CompId,Fyear) values(MaxPartyId,'" & SqlText(dr("Section")) & "','" & drr(0)("Description") & "'," & drr(0)("form") & "," & drr(0)("TaxRate") & "," & drr(0)("Surcharge") & "," & CompId & "," & FYear & ");"
                                End If
                            Else
                                If FormType = "27" Then
                                    strMSPQ = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency,CountryName,District,SubDivi4,PostOffice3,Build2,Block1) values('" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr("PAN")) & "','" & strpartyType & "','" & ResidencyType & "','" & SqlText(dr("Country_to_which_remittance_is_made")) & "','" & SqlText(dr("Town_District_City")) & "','" & SqlText(dr("Area_Locality")) & "','" & SqlText(dr("Road_Street_Lane")) & "','" & SqlText(dr("Name_of_Premises")) & "','" & SqlText(dr("Flat_Door_Block_No")) & "');select max(id) from mstparty;"
                                Else
                                    strMSPQ = "Insert into mstparty (PName,PartyDisplayName,PANNo,Status,Residency) values('" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr(PartyNamCol)) & "','" & SqlText(dr("PAN")) & "','" & strpartyType & "','" & ResidencyType & "');select max(id) from mstparty;"
                                End If
                                If FYear > 2025 Then
                                    strMSPQ1 = "insert into mstpartyext (PartyId) values(MaxPartyId);insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge,SectionNewITAct, CodeNewITAct) values(MaxPartyId,'" & SectionID & "','" & drr(0)("Description") & "'," & drr(0)("form") & "," & drr(0)("TaxRate") & "," & drr(0)("Surcharge") & ",'" & SectionNewITAct & "','" & SectionCodeNewITAct & "');"
                                Else
                                    strMSPQ1 = "insert into mstpartyext (PartyId) values(MaxPartyId);insert into SectionDetail (PartyId,TaxSection,Description,form,TaxRate,Surcharge) values(MaxPartyId,'" & SqlText(dr("Section")) & "','" & drr(0)("Description") & "'," & drr(0)("form") & "," & drr(0)("TaxRate") & "," & drr(0)("Surcharge") & ");"
                                End If

                            End If

                            ' The two strings are added back to back, so in lstNewPartyQueries
                            ' each party insert is followed at once by its dependent inserts.
                            lstNewPartyQueries.Add(strMSPQ)
                            lstNewPartyQueries.Add(strMSPQ1)

                            CreateLogStaging("InsertParty_DirectImport  ::: strquery=" & strMSPQ & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))
                            CreateLogStaging("InsertParty_DirectImport  ::: strquery1=" & strMSPQ1 & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

                            ' Recording the party here is what lets later rows in this pass be
                            ' deferred or skipped. PANNOTAVBL rows never enter HS_glbPartyName, so
                            ' they are not skipped by name alone.
                            If dr("PAN").ToString.ToUpper.Trim = "PANNOTAVBL" Then
                                If Not HS_glbParty.Contains(dr("PAN") & "-" & dr(PartyNamCol)) Then
                                    HS_glbParty.Add(dr("PAN") & "-" & dr(PartyNamCol), SectionDesc & "-" & dr("Section"))
                                End If
                            Else
                                If Not HS_glbParty.Contains(dr("PAN") & "-" & dr(PartyNamCol)) Then
                                    HS_glbParty.Add(dr("PAN") & "-" & dr(PartyNamCol), SectionDesc & "-" & dr("Section"))
                                End If

                                If Not HS_glbPartyName.Contains(dr(PartyNamCol)) Then
                                    HS_glbPartyName.Add(dr(PartyNamCol), SectionDesc & "-" & dr("Section"))
                                End If
                            End If
                        Else
                            ' The party already exists, so only a section link may be needed. The
                            ' same description lookup and section rewrite apply, but the search
                            ' runs in SectionDetailWithParty over the rows of PartyExistPartyID.
                            Dim drr() As DataRow
                            Dim SectionDesc As String = ""
                            If FormType = "26" Then
                                SectionDesc = GetSecDescription_Briradex(dr, CInt(Val(FYear)))
                            ElseIf FormType = "27" Then
                                SectionDesc = Get27SecDescription_Briradex(dr, CInt(Val(FYear)))
                            ElseIf FormType = "28" Then
                                SectionDesc = Get28SecDescription_Briradex(dr, CInt(Val(FYear)))
                            End If
                            If FYear > 2025 Then
                                If dr("Section").Trim = "1024" Then
                                    dr("Section") = "1023"
                                End If
                                If dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                                    dr("Section") = "393(1) [Table Sl. No. 6 (i).D(a)]"
                                End If
                                drr = dsSection.Tables("SectionDetailWithParty").Select("PartyID=" & PartyExistPartyID & " and Form=" & FormType & " and (TaxSection='" & dr("Section") & "' OR SectionNewITAct='" & dr("Section") & "' OR CodeNewITAct='" & dr("Section") & "' )  and description='" & SectionDesc & "'")
                            Else
                                drr = dsSection.Tables("SectionDetailWithParty").Select("PartyID=" & PartyExistPartyID & " and Form=" & FormType & " and TaxSection='" & dr("Section") & "' and description='" & SectionDesc & "'")
                            End If

                            ' The party has no link for this section yet. The template row
                            ' (PartyID=0) supplies description, form, rate and surcharge for a
                            ' SectionDetail insert under the existing party id. A missing template
                            ' records "Invalid Section" and skips the row.
                            If drr.Length = 0 Then
                                Dim str As String = ""
                                If System.Convert.ToInt32(FYear) > 2025 Then
                                    Dim drr1() As DataRow = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and (TaxSection='" & dr("Section") & "' OR SectionNewITAct='" & dr("Section") & "' OR CodeNewITAct='" & dr("Section") & "' ) and description='" & SectionDesc & "'")
                                    If drr1.Length = 0 Then
                                        If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                            hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), "Invalid Section")
                                        End If
                                        Continue For
                                    End If
                                    Dim SectionNewITAct1 As String = drr1(0)("SectionNewITAct")
                                    Dim CodeNewITAct1 As String = drr1(0)("CodeNewITAct")
                                    ' The same 194C rule as for a new party, applied to the
                                    ' template's TaxSection.
                                    If drr1(0)("TaxSection").ToString().Trim() = "194C" Then
                                        If Not dr("PAN").ToString.Trim.Substring(3, 1) = "P" AndAlso Not dr("PAN").ToString.Trim.Substring(3, 1) = "H" Then
                                            SectionNewITAct1 = "393(1) [Table Sl. No. 6 (i).D(b)]"
                                            CodeNewITAct1 = "1024"
                                        End If
                                    End If
                                    If Not CompId = "" Then
                                        str = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,CompId,Fyear,SectionNewITAct,CodeNewITAct) values(" & PartyExistPartyID & ",'" & drr1(0)("TaxSection") & "','" & drr1(0)("Description") & "'," & drr1(0)("form") & "," & drr1(0)("TaxRate") & "," & drr1(0)("Surcharge") & "," & CompId & "," & FYear & ",'" & SectionNewITAct1 & "','" & CodeNewITAct1 & "');"
                                    Else
                                        str = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,SectionNewITAct,CodeNewITAct) values(" & PartyExistPartyID & ",'" & drr1(0)("TaxSection") & "','" & drr1(0)("Description") & "'," & drr1(0)("form") & "," & drr1(0)("TaxRate") & "," & drr1(0)("Surcharge") & ",'" & SectionNewITAct1 & "','" & CodeNewITAct1 & "');"
                                    End If
                                Else
                                    ' Before 2026, the row's own section text goes into
                                    ' TaxSection.
                                    Dim drr1() As DataRow = dsSection.Tables("SectionDetail").Select("PartyID=0 and Form=" & FormType & " and TaxSection='" & dr("Section") & "' and description='" & SectionDesc & "'")
                                    If drr1.Length = 0 Then
                                        If Not hs_Errors.ContainsKey(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section")) Then
                                            hs_Errors.Add(dr("PAN") & "-" & dr(PartyNamCol).ToString & "-" & dr("Section"), "Invalid Section")
                                        End If
                                        Continue For
                                    End If

                                    If Not CompId = "" Then
                                        str = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge,CompId,Fyear) values(" & PartyExistPartyID & ",'" & SqlText(dr("Section")) & "','" & drr1(0)("Description") & "'," & drr1(0)("form") & "," & drr1(0)("TaxRate") & "," & drr1(0)("Surcharge") & "," & CompId & "," & FYear & ");"
                                    Else
                                        str = "insert into SectionDetail (PartyId, TaxSection, Description, form, TaxRate, Surcharge) values(" & PartyExistPartyID & ",'" & SqlText(dr("Section")) & "','" & drr1(0)("Description") & "'," & drr1(0)("form") & "," & drr1(0)("TaxRate") & "," & drr1(0)("Surcharge") & ");"
                                    End If
                                End If
                                ' These inserts are queued apart from the party inserts because
                                ' they already carry a numeric party id.
                                lstNewSectionQueries.Add(str)
                            End If
                        End If
                    End If
                Next

                ' Created once and reused on later passes and later calls.
                If obj_DBTransactionMySQL Is Nothing Then obj_DBTransactionMySQL = New DBTransactionMySQL

                CreateLogStaging("InsertParty_DirectImport  ::: AL1.Count=" & lstNewPartyQueries.Count & "  ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

                ' Execution order is: the ALTER statements, then the new parties with their paired
                ' dependent inserts, then the links for existing parties.
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_All(lstAlterTable, FYear, DatabaseName)
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_MultipleParty(lstNewPartyQueries, FYear, DatabaseName)
                obj_DBTransactionMySQL.ExecuteNonQueryTDS_All(lstNewSectionQueries, FYear, DatabaseName)

                ' Deferred rows replace the table for the next pass and the loop repeats; when
                ' there are none, the loop ends.
                If noRec IsNot Nothing AndAlso noRec.Rows.Count > 0 Then
                    If ds.Tables.Count > 0 Then
                        ds.Tables.RemoveAt(0)
                        ds.Tables.Add(noRec.Copy)
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Loop

            ds = Nothing
            lstNewPartyQueries = Nothing
            lstNewSectionQueries = Nothing

        Catch ex As Exception
            ' Any exception ends the whole import, including later passes. It is logged and the
            ' errors gathered so far are still returned. Queries built in the failing pass are not
            ' executed if the exception comes before the execute calls.
            CreateLogStaging("InsertParty_Briradex ::: Exception =" & ex.Message & " ::: " & Date.Now.ToString("yyyyMMdd HH:mm:ss.FFF"))

        End Try
        Return hs_Errors
    End Function


End Class

' Looks up tax-section descriptions in the SectionDetail table of the class's dsSection data set,
' checks party fields (PAN, TAN, reason codes, nature of remittance, country), works out a
' payment's quarter, and passes party and challan data to obj_DBTransactionMySQL. The description
' lookups all guard that SectionDetail exists and has rows, ask a form-specific helper first, and
' then fall back to rows with PartyId 0 for the same section. The PAN checks share one
' character-by-character structure test; each variant then decides from the rate whether the
' placeholder PANs PANNOTAVBL, PANINVALID and PANAPPLIED are excused. Check results are either a
' Boolean or error text, where an empty string means accepted.
Imports System.Text.RegularExpressions
Partial Public Class DALC_mstParty

    Public Function Get28SecDescription(ByVal objPartyMaster As Entity.GST_Push28PartyMaster) As String
        Dim strdesc As String = ""
        Try
            ' Each missing level returns the empty string straight away, so the Select below only
            ' runs when SectionDetail exists and holds at least one row.
            If Not dsSection Is Nothing Then
                If dsSection.Tables.Count > 0 Then
                    If Not dsSection.Tables("SectionDetail") Is Nothing Then
                        If dsSection.Tables("SectionDetail").Rows.Count = 0 Then
                            Return strdesc
                        End If
                    Else
                        Return strdesc
                    End If
                Else
                    Return strdesc
                End If
            Else
                Return strdesc
            End If

            ' A party-specific description from the helper wins; the generic lookup below runs
            ' only when the helper returns an empty string.
            strdesc = Get28SectionDescription(objPartyMaster)


            If strdesc = "" Then
                Dim drSection() As DataRow
                ' Falls back to the generic rows (PartyId 0) whose TaxSection equals the party's
                ' Section, and takes the first match.
                drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and  TaxSection='" & objPartyMaster.Section & "'")
                If drSection.Length > 0 Then strdesc = drSection(0)("Description")
            End If
        Catch ex As Exception

        End Try
        ' Any exception is swallowed, so the caller gets whatever strdesc held when it happened,
        ' which is often the empty string.
        Return strdesc
    End Function
    ''' <summary>
    ''' Same guard-then-fallback flow as Get28SecDescription, but it reads the section from a
    ''' DataRow's Section column; FYear is accepted but not used in this body.
    ''' </summary>
    Public Function Get27SecDescription_Briradex(ByVal dr As DataRow, ByVal FYear As Integer) As String
        Dim strdesc As String = ""

        Try
            If Not dsSection Is Nothing Then
                If dsSection.Tables.Count > 0 Then
                    If Not dsSection.Tables("SectionDetail") Is Nothing Then
                        If dsSection.Tables("SectionDetail").Rows.Count = 0 Then
                            Return strdesc
                        End If
                    Else
                        Return strdesc
                    End If
                Else
                    Return strdesc
                End If
            Else
                Return strdesc
            End If

            strdesc = Get27SectionDescription_Briradex(dr)

            If strdesc = "" Then
                Dim drSection() As DataRow
                drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and  TaxSection='" & dr("Section") & "'")
                If drSection.Length > 0 Then strdesc = drSection(0)("Description")
            End If
        Catch ex As Exception

        End Try
        Return strdesc
    End Function
    Public Function GetSecDescription_Briradex(ByVal dr As DataRow, ByVal FYear As Integer) As String
        Dim strdesc As String = ""

        Try
            If Not dsSection Is Nothing Then
                If dsSection.Tables.Count > 0 Then
                    If Not dsSection.Tables("SectionDetail") Is Nothing Then
                        If dsSection.Tables("SectionDetail").Rows.Count = 0 Then
                            Return strdesc
                        End If
                    Else
                        Return strdesc
                    End If
                Else
                    Return strdesc
                End If
            Else
                Return strdesc
            End If

            ' The helper result is kept when it is non-empty; only an empty result triggers the
            ' year-dependent fallback below.
            strdesc = GetSectionDescription_Briradex(dr)

            If strdesc = "" Then
                Dim drSection() As DataRow
                ' From FYear 2026 on, a section code may match any of three columns, e.g. Section
                ' "X" finds a PartyId 0 row whose CodeNewITAct is "X" even if its TaxSection
                ' differs; earlier years match TaxSection alone.
                If FYear >= 2026 Then
                    drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and (TaxSection='" & dr("Section") & "' Or SectionNewITAct ='" & dr("Section") & "'Or CodeNewITAct ='" & dr("Section") & "')")
                Else
                    drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and  TaxSection='" & dr("Section") & "'")
                End If
                If drSection.Length > 0 Then strdesc = drSection(0)("Description")
            End If
        Catch ex As Exception

        End Try
        Return strdesc
    End Function
    ''' <summary>
    ''' Same flow as GetSecDescription_Briradex, including the FYear 2026 widening of the fallback,
    ''' with the 28-specific helper as the first source.
    ''' </summary>
    Public Function Get28SecDescription_Briradex(ByVal dr As DataRow, ByVal FYear As Integer) As String
        Dim strdesc As String = ""

        Try
            If Not dsSection Is Nothing Then
                If dsSection.Tables.Count > 0 Then
                    If Not dsSection.Tables("SectionDetail") Is Nothing Then
                        If dsSection.Tables("SectionDetail").Rows.Count = 0 Then
                            Return strdesc
                        End If
                    Else
                        Return strdesc
                    End If
                Else
                    Return strdesc
                End If
            Else
                Return strdesc
            End If

            strdesc = Get28SectionDescription_Briradex(dr)

            If strdesc = "" Then
                Dim drSection() As DataRow
                If FYear >= 2026 Then
                    drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and (TaxSection='" & dr("Section") & "' Or SectionNewITAct ='" & dr("Section") & "'Or CodeNewITAct ='" & dr("Section") & "')")
                Else
                    drSection = dsSection.Tables("SectionDetail").Select("PartyId = 0  and  TaxSection='" & dr("Section") & "'")
                End If
                If drSection.Length > 0 Then strdesc = drSection(0)("Description")
            End If
        Catch ex As Exception

        End Try
        Return strdesc
    End Function

    ''' <summary>
    ''' Accepts exactly four uppercase letters, five digits and one uppercase letter, e.g.
    ''' "ABCD12345E"; lowercase or extra characters fail, and Regex.IsMatch throws on a Nothing
    ''' input.
    ''' </summary>
    Public Function IsTANValid(TANstr As String) As Boolean
        Dim isValid As Boolean
        Dim pattern As String
        pattern = "^[A-Z]{4}\d{5}[A-Z]{1}$"
        isValid = Regex.IsMatch(TANstr, pattern)
        Return isValid
    End Function
    ''' <summary>
    ''' Exact, case-sensitive match against eight single-letter codes; "a" or " A" is rejected.
    ''' </summary>
    Public Function IsReasonValid(Reason As String) As Boolean
        If Reason = "A" Or Reason = "B" Or Reason = "C" Or Reason = "Y" Or Reason = "S" Or Reason = "Z" Or Reason = "R" Or Reason = "T" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Narrower set than IsReasonValid: only A, B or C are accepted.
    ''' </summary>
    Public Function IsReasonValid2728(Reason As String) As Boolean
        If Reason = "A" Or Reason = "B" Or Reason = "C" Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Function IsNatureOfRemitanceValid(NatureofRemitance As String) As Boolean
        ' Text names are compared after trimming and upper-casing, so " royalty " passes, but the
        ' codes "1"–"8" must match exactly, so " 1" fails; a Nothing input throws on Trim.
        If NatureofRemitance.Trim().ToUpper = "DIVIDEND" OrElse
             NatureofRemitance.Trim().ToUpper = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES" OrElse
             NatureofRemitance.Trim().ToUpper = "INTEREST PAYMENT" OrElse
             NatureofRemitance.Trim().ToUpper = "INVESTMENT INCOME" OrElse
             NatureofRemitance.Trim().ToUpper = "LONG TERM CAPITAL GAINS" OrElse
             NatureofRemitance.Trim().ToUpper = "ROYALTY" OrElse
             NatureofRemitance.Trim().ToUpper = "SHORT TERM CAPITAL GAINS" OrElse
             NatureofRemitance.Trim().ToUpper = "OTHER INCOME / OTHER (NOT IN THE NATURE OF INCOME)" OrElse
             NatureofRemitance = "1" OrElse
             NatureofRemitance = "2" OrElse
             NatureofRemitance = "3" OrElse
             NatureofRemitance = "4" OrElse
             NatureofRemitance = "5" OrElse
             NatureofRemitance = "6" OrElse
             NatureofRemitance = "7" OrElse
             NatureofRemitance = "8" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns False when the country collection is Nothing or empty; otherwise the match is
    ''' whatever Contains on HS_glbCountry does with the exact name passed.
    ''' </summary>
    Public Function IsCountryValid(CoutryName As String) As Boolean
        Dim Flag As Boolean = False
        If Not HS_glbCountry Is Nothing Then
            If HS_glbCountry.Count > 0 Then
                If HS_glbCountry.Contains(CoutryName) Then
                    Flag = True
                End If
            End If
        End If
        Return Flag
    End Function

    ''' <summary>
    ''' Returns error text, or an empty string when the PAN is accepted; the address, contact and
    ''' remittance arguments only matter for placeholder PANs below 20 percent.
    ''' </summary>
    Function checkPanFormat(ByVal strpan As String, ByVal Rate As Double, ByVal Flat As String, ByVal Road As String, ByVal Premise As String, ByVal Area As String, ByVal Town As String, ByVal Email As String, ByVal MobNo As String, ByVal TINNo As String, ByVal NatureOfRem As String) As String
        Dim errmsg As String = String.Empty
        Dim strchar As String = ""
        Dim strlen = Len(Trim(strpan))
        Try
            ' Mid returns an empty string past the end of the PAN, and both character checks
            ' reject an empty string, so a PAN shorter than ten characters always gets the
            ' structure error; characters after the tenth are never examined.
            For i As Integer = 1 To 5
                strchar = Mid(Trim(strpan), i, 1)
                If Not checkpanchar(strchar) Then
                    errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
                End If
            Next
            For i As Integer = 6 To 9

                strchar = Mid(Trim(strpan), i, 1)
                If Not CheckPanInt(strchar) Then
                    errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
                End If
            Next
            For i As Integer = 10 To 10

                strchar = Mid(Trim(strpan), i, 1)
                If Not checkpanchar(strchar) Then
                    errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
                End If
            Next

            ' Placeholder PANs always fail the structure test (e.g. "PANNOTAVBL" has letters in
            ' positions 6–9), so this branch decides whether a placeholder below 20 percent is
            ' still excused.
            If errmsg.Length > 0 And Rate < 20 And (Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or Trim(strpan) = "PANAPPLIED") Then
                ' Contact details count as missing when all five address parts are blank or when
                ' any one of email, mobile or TIN is blank.
                If (Flat = "" And Road = "" And Premise = "" And Area = "" And Town = "") Or (Email = "" Or MobNo = "" Or TINNo = "") Then
                    ' Unlike IsNatureOfRemitanceValid, this comparison is exact, so the nature
                    ' must already be trimmed and uppercase to trigger the error.
                    If NatureOfRem = "" Or NatureOfRem = "DIVIDEND" Or NatureOfRem = "INVESTMENT INCOME" Or NatureOfRem = "OTHER INCOME / OTHER (NOT IN THE NATURE OF INCOME)" Then
                        errmsg = "Invalid PAN or Rate or Contact details."
                    Else
                        errmsg = ""
                    End If

                Else
                    errmsg = ""
                End If

            ElseIf Rate >= 20 And (Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or Trim(strpan) = "PANAPPLIED") Then
                errmsg = ""
            End If
        Catch ex As Exception
            ' Any exception during the checks is reported as a structure error rather than
            ' propagated.
            errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
        End Try
        Return errmsg
    End Function
    ''' <summary>
    ''' Uses a 5 percent threshold instead of 20 and no contact-detail test.
    ''' </summary>
    Function checkPanFormatFor28(ByVal strpan As String, ByVal Rate As Double) As String
        Dim errmsg As String = String.Empty
        Dim strchar As String = ""
        Dim strlen = Len(Trim(strpan))

        For i As Integer = 1 To 5
            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 6 To 9

            strchar = Mid(Trim(strpan), i, 1)
            If Not CheckPanInt(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 10 To 10

            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        ' Worked case: "PANAPPLIED" at rate 2 gives "Invalid PAN or Rate.", while at rate 5 the
        ' ElseIf clears the error.
        If errmsg.Length > 0 And Rate < 5 And (Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or Trim(strpan) = "PANAPPLIED") Then
            errmsg = "Invalid PAN or Rate."
        ElseIf errmsg.Length > 0 Then
            ' This branch is only reached by a placeholder at rate 5 or more, or by a
            ' non-placeholder PAN with a structure error; for a non-placeholder the error is left
            ' unchanged.
            If Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or (Trim(strpan) = "PANAPPLIED" And Rate >= 5) Then
                errmsg = ""
            End If
        End If

        Return errmsg
    End Function
    ''' <summary>
    ''' Same as checkPanFormatFor28 but with a 20 percent threshold: placeholders below 20 are
    ''' rejected, at 20 or more accepted.
    ''' </summary>
    Function checkPanFormatFor26(ByVal strpan As String, ByVal Rate As Double) As String
        Dim errmsg As String = String.Empty
        Dim strchar As String = ""
        Dim strlen = Len(Trim(strpan))

        For i As Integer = 1 To 5
            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 6 To 9

            strchar = Mid(Trim(strpan), i, 1)
            If Not CheckPanInt(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 10 To 10

            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        If errmsg.Length > 0 And Rate < 20 And (Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or Trim(strpan) = "PANAPPLIED") Then
            errmsg = "Invalid PAN or Rate."
        ElseIf Rate >= 20 And (Trim(strpan) = "PANNOTAVBL" Or Trim(strpan) = "PANINVALID" Or Trim(strpan) = "PANAPPLIED") Then
            errmsg = ""
        End If

        Return errmsg
    End Function

    ''' <summary>
    ''' Structure test only, with no placeholder exception, so "PANNOTAVBL" always returns the
    ''' structure error here.
    ''' </summary>
    Function checkPanFormatForEmployee(ByVal strpan As String) As String
        Dim errmsg As String = String.Empty
        Dim strchar As String = ""
        Dim strlen = Len(Trim(strpan))

        For i As Integer = 1 To 5
            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 6 To 9

            strchar = Mid(Trim(strpan), i, 1)
            If Not CheckPanInt(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        For i As Integer = 10 To 10

            strchar = Mid(Trim(strpan), i, 1)
            If Not checkpanchar(strchar) Then
                errmsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            End If
        Next
        Return errmsg
    End Function
    ''' <summary>
    ''' Maps a payment date to an April–March year that starts in FYear: April–June is Q1 and
    ''' January–March of FYear+1 is Q4, e.g. FYear 2024 and 15 Feb 2025 give "Q4"; dates outside
    ''' that span return an empty string.
    ''' </summary>
    Function GetQuarter(ByRef paymentdate As Integer, FYear As Integer) As String
        Dim strdate As String = ""
        Dim dtpaymentdate As Date

        dtpaymentdate = GetNumberDate(paymentdate)
        ' Formatting to a day-only string and converting back drops any time of day, so a payment
        ' late on 30 June still compares as not after "30/Jun".
        dtpaymentdate = Format(dtpaymentdate, "dd/MMM/yyyy")
        ' The bounds are strings built from FYear and are converted to dates for the comparison,
        ' so they depend on month names like "Apr" parsing under the current culture.
        If (dtpaymentdate >= "1/Apr/" & FYear And dtpaymentdate <= "30/Jun/" & FYear) Then
            strdate = "Q1"
        ElseIf (dtpaymentdate >= "1/Jul/" & FYear And dtpaymentdate <= "30/Sep/" & FYear) Then
            strdate = "Q2"
        ElseIf (dtpaymentdate >= "1/Oct/" & FYear And dtpaymentdate <= "31/Dec/" & FYear) Then
            strdate = "Q3"
        ElseIf (dtpaymentdate >= "1/Jan/" & Val(FYear + 1) And dtpaymentdate <= "31/Mar/" & Val(FYear + 1)) Then
            strdate = "Q4"
        End If
        Return strdate
    End Function
    ''' <summary>
    ''' Treats a single character as valid only if its character code is 65–90, i.e. uppercase A–Z;
    ''' an empty string (from Mid past the end) is rejected before Asc is called.
    ''' </summary>
    Private Function checkpanchar(ByVal c As String) As Boolean
        If c = "" Then Return False
        c = Asc(c)
        If c >= 65 And c <= 90 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' An empty string is not numeric, so a missing position fails here too.
    ''' </summary>
    Private Function CheckPanInt(ByVal c As String) As Boolean
        If IsNumeric(c) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Creates the shared obj_DBTransactionMySQL on first use, then hands the party, its section
    ''' description and the party, section and deduction hashtables to the staging procedure; any
    ''' exception yields False.
    ''' </summary>
    Private Function Insert27PartyAndDeductionByProc(ByVal objPartyMasetr As GST_Push27PartyMaster, ByVal Fyear As Integer, ByVal DatabaseName As String, ByRef HS_glbParty As Hashtable, ByRef HS_glbSection As Hashtable, ByRef HS_glb27Deduction As Hashtable, ByVal SectionTaxRate As Double, ByVal CompID As Double) As Boolean
        Dim Status As Boolean = False
        Try
            If obj_DBTransactionMySQL Is Nothing Then
                obj_DBTransactionMySQL = New DBTransactionMySQL

            End If

            Status = obj_DBTransactionMySQL.Execute27StagingProcedure(objPartyMasetr, Fyear, DatabaseName, Get27SecDescription(objPartyMasetr), HS_glbParty, HS_glbSection, HS_glb27Deduction, SectionTaxRate, CompID)
        Catch ex As Exception

        End Try
        Return Status
    End Function


    ''' <summary>
    ''' The dsSection parameter shadows the class's dsSection field inside this method, so the
    ''' staging call receives the data set passed in, not the one the description lookups use.
    ''' </summary>
    Private Function InsertChallanByQuery(ByVal objPartyMasetr As Entity.Entity_PushChallanMaster, ByVal Fyear As Integer, ByVal DatabaseName As String, ByVal dsSection As DataSet, ByVal dschallan As DataSet) As Boolean
        Dim Status As Boolean = False
        Try
            If obj_DBTransactionMySQL Is Nothing Then
                obj_DBTransactionMySQL = New DBTransactionMySQL

            End If

            ' The result is whatever ExecuteChallanStaging reports; if it throws, Status stays
            ' False.
            Status = obj_DBTransactionMySQL.ExecuteChallanStaging(objPartyMasetr, Fyear, DatabaseName, dsSection, dschallan)

        Catch ex As Exception

        End Try
        Return Status
    End Function

End Class

' Builds lookup hashtables of parties, section details and deduction documents for form 27 or form
' 28, and checks section codes and deduction rates against the section dataset held in dsSection.
' Both loaders send three queries in one GetDataSetAB call and then fill the shared HS_glbSection
' and HS_glbParty tables plus a per-form deduction table, so the later loader decides what the
' shared tables hold. The validity checks return False until dsSection holds a SectionDetail table
' with rows. IsSectionRateValid also leaves its computed minimum rate in the shared
' SectionTaxRate.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports System.Text
Imports Oracle.ManagedDataAccess.Client
Imports System.Data
Imports MySql.Data.MySqlClient

Partial Public Class DALC_mstParty

#Region "private objects"
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Each dictionary key names the DataSet table the query's rows are read from below, so a key
    ''' and its loop must change together. Nothing is returned, and any exception, including a
    ''' failed CLng or CInt on a non-numeric CompId or Fyear, is swallowed by the empty Catch.
    ''' </summary>
    Public Function Load27SectionWithPartyNew(DatabaseName As String, Fyear As String, CompId As String)
        Dim dtSection As New DataSet
        Try
            Dim DALC_General As New DALC_General
            Dim DALC_GetDataSet As New DALC_GetDataSet
            ' The hashtables are replaced before the query runs, so earlier contents are
            ' discarded. A failure after this point leaves them empty or partly filled rather than
            ' holding old data.
            HS_glbSection = New Hashtable
            HS_glbParty = New Hashtable
            HS_glb27Deduction = New Hashtable
            Dim strFinalString As New Dictionary(Of String, String)
            ' An empty CompId drops the company and year filters, so rows from every company and
            ' year load and share the same keys.
            If CompId <> "" Then
                strFinalString.Add("SectionDetail", "Select concat(PartyID,TaxSection,Description) as details,PartyID  from SectionDetail where form=27 and CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
                strFinalString.Add("mstParty", "Select ID,PANno,PName from mstParty where CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
                strFinalString.Add("detailoftaxded27", "Select ID,DocumentNo from detailoftaxded27 where CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
            Else
                strFinalString.Add("SectionDetail", "Select concat(PartyID,TaxSection,Description) as details,PartyID  from SectionDetail where form=27")
                strFinalString.Add("mstParty", "Select ID,PANno,PName from mstParty")
                strFinalString.Add("detailoftaxded27", "Select ID,DocumentNo from detailoftaxded27")
            End If

            ' Fyear and "SectionDetail" are passed through along with the query dictionary; the
            ' loops below rely on the result holding tables named mstParty, SectionDetail and
            ' detailoftaxded27.
            dtSection = DALC_GetDataSet.GetDataSetAB(strFinalString, Fyear, "SectionDetail", DatabaseName)


            ' Placeholder PAN values are shared by many parties, so for those the key is PANno
            ' followed by PName; any other PAN is keyed alone. With duplicates the first row's ID
            ' is kept.
            For Each row As DataRow In dtSection.Tables("mstParty").Rows
                If row("PANno").ToString().Trim() = "PANNOTAVBL" Or row("PANno").ToString().Trim() = "PANINVALID" Or row("PANno").ToString().Trim() = "PANAPPLIED" Then
                    If Not HS_glbParty.Contains(row("PANno") & row("PName")) Then
                        HS_glbParty.Add(row("PANno") & row("PName"), row("ID"))
                    End If
                Else
                    If Not HS_glbParty.Contains(row("PANno")) Then
                        HS_glbParty.Add(row("PANno"), row("ID"))
                    End If
                End If
            Next

            ' The key is PartyID, TaxSection and Description run together by the query's concat,
            ' mapped to PartyID; a repeated combination keeps its first row.
            For Each row As DataRow In dtSection.Tables("SectionDetail").Rows
                If Not HS_glbSection.Contains(row("details")) Then
                    HS_glbSection.Add(row("details"), row("PartyID"))
                End If
            Next
            ' Null or blank DocumentNo rows are skipped. The key is the untrimmed value, so the
            ' same number with and without padding gives two entries.
            For Each row As DataRow In dtSection.Tables("detailoftaxded27").Rows
                If IsDBNull(row("DocumentNo")) = False Then
                    If row("DocumentNo").ToString().Trim() <> "" Then
                        If Not HS_glb27Deduction.Contains(row("DocumentNo")) Then
                            HS_glb27Deduction.Add(row("DocumentNo"), row("ID"))
                        End If
                    End If
                End If

            Next

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Mirrors the form 27 loader with form=28 and the detailoftaxded27EQ table, filling
    ''' HS_glb28Deduction. It resets the same HS_glbSection and HS_glbParty, so calling it after the
    ''' form 27 loader replaces the form 27 party and section lookups.
    ''' </summary>
    Public Function Load28SectionWithPartyNew(DatabaseName As String, Fyear As String, CompId As String)
        Dim dtSection As New DataSet
        Try
            Dim DALC_General As New DALC_General
            Dim DALC_GetDataSet As New DALC_GetDataSet
            HS_glbSection = New Hashtable
            HS_glbParty = New Hashtable
            HS_glb28Deduction = New Hashtable
            Dim strFinalString As New Dictionary(Of String, String)
            If CompId <> "" Then
                strFinalString.Add("SectionDetail", "Select concat(PartyID,TaxSection,Description) as details,PartyID  from SectionDetail where form=28 and CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
                strFinalString.Add("mstParty", "Select ID,PANno,PName from mstParty where CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
                strFinalString.Add("detailoftaxded27EQ", "Select ID,DocumentNo from detailoftaxded27EQ where CompId=" & CLng(CompId) & " and Fyear=" & CInt(Fyear))
            Else
                strFinalString.Add("SectionDetail", "Select concat(PartyID,TaxSection,Description) as details,PartyID  from SectionDetail where form=28")
                strFinalString.Add("mstParty", "Select ID,PANno,PName from mstParty")
                strFinalString.Add("detailoftaxded27EQ", "Select ID,DocumentNo from detailoftaxded27EQ")
            End If
            ' The detailoftaxded27EQ key must match the table name read in the third loop below.
            dtSection = DALC_GetDataSet.GetDataSetAB(strFinalString, Fyear, "SectionDetail", DatabaseName)
            For Each row As DataRow In dtSection.Tables("mstParty").Rows
                If row("PANno").ToString().Trim() = "PANNOTAVBL" Or row("PANno").ToString().Trim() = "PANINVALID" Or row("PANno").ToString().Trim() = "PANAPPLIED" Then
                    If Not HS_glbParty.Contains(row("PANno") & row("PName")) Then
                        HS_glbParty.Add(row("PANno") & row("PName"), row("ID"))
                    End If
                Else
                    If Not HS_glbParty.Contains(row("PANno")) Then
                        HS_glbParty.Add(row("PANno"), row("ID"))
                    End If
                End If
            Next

            For Each row As DataRow In dtSection.Tables("SectionDetail").Rows
                If Not HS_glbSection.Contains(row("details")) Then
                    HS_glbSection.Add(row("details"), row("PartyID"))
                End If
            Next
            For Each row As DataRow In dtSection.Tables("detailoftaxded27EQ").Rows
                If IsDBNull(row("DocumentNo")) = False Then
                    If row("DocumentNo").ToString().Trim() <> "" Then
                        If Not HS_glb28Deduction.Contains(row("DocumentNo")) Then
                            HS_glb28Deduction.Add(row("DocumentNo"), row("ID"))
                        End If
                    End If
                End If

            Next

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Checks only that dsSection exists with at least one table, not that SectionDetail has rows;
    ''' IsSectionValid makes that stricter check itself.
    ''' </summary>
    Public Function IsDataBaseValid() As Boolean
        IsDataBaseValid = False
        If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 Then
            IsDataBaseValid = True
        End If
    End Function
    ''' <summary>
    ''' Same test as IsDataBaseValid, applied to dsEmployee.
    ''' </summary>
    Public Function IsDataBaseValidForEmployee() As Boolean
        IsDataBaseValidForEmployee = False
        If Not dsEmployee Is Nothing AndAlso dsEmployee.Tables.Count > 0 Then
            IsDataBaseValidForEmployee = True
        End If
    End Function
    ''' <summary>
    ''' Returns False when SectionDetail is missing or empty. Matching is an exact string match
    ''' through a DataTable filter, so the code must match the stored text, apart from the remaps
    ''' below.
    ''' </summary>
    Public Function IsSectionValid(ByVal SectionCode As String, ByVal FYear As Integer) As Boolean
        IsSectionValid = False
        Dim dr As DataRow()
        If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
            ' For years after 2025 two codes are folded onto their partners before lookup, and a
            ' match in TaxSection, SectionNewITAct or CodeNewITAct is enough. For example " 1024"
            ' trims to "1024" and is searched as "1023".
            If FYear > 2025 Then
                If SectionCode.Trim() = "1024" Then
                    SectionCode = "1023"
                End If
                ' The comparison ignores case, so any casing of the (b) entry is searched as the
                ' (a) entry.
                If SectionCode.Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper Then
                    SectionCode = "393(1) [Table Sl. No. 6 (i).D(a)]"
                End If
                dr = dsSection.Tables("SectionDetail").Select("TaxSection='" & SectionCode & "'")
                If dr.Length > 0 OrElse dsSection.Tables("SectionDetail").Select("SectionNewITAct='" & SectionCode & "'").Length > 0 OrElse dsSection.Tables("SectionDetail").Select("CodeNewITAct='" & SectionCode & "'").Length > 0 Then
                    IsSectionValid = True
                End If

            Else
                ' Years up to 2025 match on TaxSection only; the new-act columns are not
                ' consulted.
                dr = dsSection.Tables("SectionDetail").Select("TaxSection='" & SectionCode & "'")
                If dr.Length > 0 Then
                    IsSectionValid = True
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' The rate is valid when dd.Rate reaches a minimum taken from the section tables and then
    ''' overridden per section. Fyear 2020 uses date-bounded SectionRate rows; other years use
    ''' SectionDetail's TaxRate. A zero rate with reason R, S, Y or B passes regardless.
    ''' </summary>
    Public Function IsSectionRateValid(ByRef dd As Entity.GST_PushPartyMaster) As Boolean
        Dim dr As DataRow()
        Dim drCRate As DataRow()
        IsSectionRateValid = False

        If Not dsSection Is Nothing AndAlso dsSection.Tables.Count > 0 AndAlso Not dsSection.Tables("SectionDetail") Is Nothing AndAlso dsSection.Tables("SectionDetail").Rows.Count > 0 Then
            dr = dsSection.Tables("SectionDetail").Select("TaxSection='" & dd.Section & "'")
            ' PaymentDate is compared as a number against FromDate and ToDate, in the same
            ' yyyymmdd form as the 20200513 cutoff below. For example 20200601 falls in a row
            ' running 20200401 to 20210331.
            If dd.Fyear = 2020 AndAlso Not dsSection.Tables("SectionRate") Is Nothing Then
                drCRate = dsSection.Tables("SectionRate").Select("TaxSection='" & dd.Section & "' and FromDate<=" & dd.PaymentDate & " and ToDate>=" & dd.PaymentDate)
            End If
            If dd.Fyear <> 2020 AndAlso dr.Length > 0 Then
                ' The base minimum comes from the first matching SectionDetail row; the blocks
                ' below replace it for the sections they name.
                SectionTaxRate = dr(0)("TaxRate")          '1        '2          'Section rate    '1%         '2%        '10% 
                ' A Y flag on 194C drops the minimum to 0; otherwise it is 1. 194I and 194J use 2
                ' with the flag and 10 without it.
                If dd.Section = "194C" AndAlso dd.Sec194C = "Y" Then  '206AB:204
                    SectionTaxRate = 0
                ElseIf dd.Section = "194C" AndAlso dd.Sec194C <> "Y" Then  '206AB:204
                    SectionTaxRate = 1
                End If

                If dd.Section = "194I" AndAlso dd.Sec194I = "Y" Then
                    SectionTaxRate = 2
                ElseIf dd.Section = "194I" AndAlso dd.Sec194I <> "Y" Then
                    SectionTaxRate = 10
                End If

                If dd.Section = "194J" AndAlso dd.Sec194J = "Y" Then  '206AB:204
                    SectionTaxRate = 2
                ElseIf dd.Section = "194J" AndAlso dd.Sec194J <> "Y" Then  '206AB:204
                    SectionTaxRate = 10
                End If

                If dd.Section.Trim() = "194LBC" Then  '206AB:204
                    ' The fourth PAN character, at index 3, picks the lower rate when it is P or
                    ' H. For example PAN "ABCPX1234Y" under 194LBC gives 25, not 30. A PAN shorter
                    ' than four characters throws here, and nothing in this function catches it.
                    If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                        SectionTaxRate = 25
                    Else
                        SectionTaxRate = 30
                    End If
                End If

                If dd.Section.Trim() = "194D" Then  '206AB:204
                    If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                        SectionTaxRate = 5
                    Else
                        SectionTaxRate = 10
                    End If
                End If

                If System.Convert.ToDouble(dd.Rate) >= SectionTaxRate Then
                    IsSectionRateValid = True
                End If
                ' A placeholder PAN also passes at exactly 20 even when the minimum is higher. For
                ' example a 194LBC minimum of 30 with rate 20 is accepted.
                If dd.PAN.ToUpper = "PANNOTAVBL" OrElse dd.PAN.ToUpper = "PANINVALID" OrElse dd.PAN.ToUpper = "PANAPPLIED" Then
                    If dd.Rate = 20 OrElse System.Convert.ToDouble(dd.Rate) >= SectionTaxRate Then
                        IsSectionRateValid = True
                    End If
                End If
                dr = Nothing
            End If

            ' ******************************  Start 2020 GST PUSH  *************************************************************
            If dd.Fyear = 2020 AndAlso Not drCRate Is Nothing AndAlso drCRate.Length > 0 Then
                ' The 2020 overrides use 75% of the earlier figures for payments after 20200513.
                ' For example 194J with a Y flag is 2 up to that date and 1.5 after; 194LBC for a
                ' non-P/H PAN is 30, then 22.5.
                SectionTaxRate = drCRate(0)("TaxRate")          '0.75        '1.5          'Section rate    '0.75 1    '1.5 2        '7.5 10 
                If dd.Section = "194C" AndAlso dd.Sec194C = "Y" Then  '206AB:204
                    SectionTaxRate = 0
                ElseIf dd.Section = "194C" AndAlso dd.Sec194C <> "Y" Then '226
                    ' The test is strictly greater, so a payment dated 20200513 still gets the
                    ' higher rate.
                    If dd.PaymentDate > 20200513 Then
                        SectionTaxRate = 0.75
                    Else
                        SectionTaxRate = 1
                    End If
                End If

                If dd.Section = "194I" AndAlso dd.Sec194I = "Y" Then
                    If dd.PaymentDate > 20200513 Then
                        SectionTaxRate = 1.5
                    Else
                        SectionTaxRate = 2
                    End If
                ElseIf dd.Section = "194I" AndAlso dd.Sec194I <> "Y" Then '226
                    If dd.PaymentDate > 20200513 Then
                        SectionTaxRate = 7.5
                    Else
                        SectionTaxRate = 10
                    End If
                End If

                If dd.Section = "194J" AndAlso dd.Sec194J = "Y" Then  '206AB:204
                    If dd.PaymentDate > 20200513 Then
                        SectionTaxRate = 1.5
                    Else
                        SectionTaxRate = 2
                    End If
                ElseIf dd.Section = "194J" AndAlso dd.Sec194J <> "Y" Then  '226
                    If dd.PaymentDate > 20200513 Then
                        SectionTaxRate = 7.5
                    Else
                        SectionTaxRate = 10
                    End If
                End If

                If dd.Section.Trim() = "194LBC" Then  '206AB:204
                    If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                        If dd.PaymentDate > 20200513 Then
                            SectionTaxRate = 18.75
                        Else
                            SectionTaxRate = 25
                        End If
                    Else
                        If dd.PaymentDate > 20200513 Then
                            SectionTaxRate = 22.5
                        Else
                            SectionTaxRate = 30
                        End If
                    End If
                End If
                If dd.Section.Trim() = "194D" Then  '206AB:204
                    If dd.PAN.Substring(3, 1) = "P" OrElse dd.PAN.Substring(3, 1) = "H" Then
                        If dd.PaymentDate > 20200513 Then
                            SectionTaxRate = 3.75
                        Else
                            SectionTaxRate = 5
                        End If
                    Else
                        If dd.PaymentDate > 20200513 Then
                            SectionTaxRate = 7.5
                        Else
                            SectionTaxRate = 10
                        End If
                    End If
                End If

                ' Unlike the other-year block, this block has no comparison of its own; the checks
                ' after it decide the 2020 result.
                drCRate = Nothing
            End If
            ' ******************************  END 2020 GST PUSH  *************************************************************



            If System.Convert.ToDouble(dd.Rate) >= SectionTaxRate Then    '0.75        '1.5      
                ' This comparison runs for every year once SectionDetail has rows. For other years
                ' it repeats the earlier test with the same SectionTaxRate, so the result does not
                ' change.
                IsSectionRateValid = True
            End If
            ' This repeats the placeholder PAN allowance for the 2020 path, so a rate of 20 passes
            ' there as well.
            If dd.PAN.ToUpper = "PANNOTAVBL" OrElse dd.PAN.ToUpper = "PANINVALID" OrElse dd.PAN.ToUpper = "PANAPPLIED" Then
                If dd.Rate = 20 OrElse System.Convert.ToDouble(dd.Rate) >= SectionTaxRate Then
                    IsSectionRateValid = True
                End If
            End If
        End If


        ' This override applies even when dsSection is empty. And and Or evaluate every operand,
        ' so dd.Reason must not be Nothing even when dd.Rate is not 0, or Trim throws.
        If dd.Rate = 0 And (dd.Reason.Trim().ToUpper = "R" Or dd.Reason.Trim().ToUpper = "S" Or dd.Reason.Trim().ToUpper = "Y" Or dd.Reason.Trim().ToUpper = "B") Then
            IsSectionRateValid = True
        End If

    End Function
#End Region


End Class

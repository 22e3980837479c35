' Maps a party's tax section code, certificate number, rate and Y/N flags to a fixed
' payment-description text, and returns an empty string when nothing matches.
' GetSectionDescription and GetSectionDescription_Briradex apply the same contractor, rent and
' fees rules. The first works on a GST_PushPartyMaster entity; the second reads DataRow columns
' directly, accepts further section codes, uses longer contractor and transporter texts and adds a
' director case. Get27SectionDescription handles non-resident sections on a GST_Push27PartyMaster,
' and Get27SectionDescription_Briradex copies a row's columns into that entity and delegates to
' it. Within each method a later assignment overwrites an earlier one, so the order of the checks
' decides which text wins.
Imports System.Data.SqlClient
Imports Entity

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Section is trimmed and upper-cased before each comparison, so " 194c " matches. The three
    ''' section blocks are separate Ifs, but a section can equal only one code, so at most one block
    ''' assigns.
    ''' </summary>
    Public Function GetSectionDescription(ByVal objPartyMasetr As Entity.GST_PushPartyMaster) As String
        Dim SectionDescription As String = ""
        If (objPartyMasetr.Section.Trim.ToUpper = "194C") Then
            ' When a certificate number is present, the Y/N flag alone decides and the rate is
            ' ignored. For example, CertificateNo "C1", Rate 2 and Sec194C "Y" give the
            ' transporter text despite the rate.
            If Not (String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) Then
                ' An empty flag is treated like "N". A flag that is neither empty, "N" nor "Y"
                ' leaves the result empty.
                If (String.IsNullOrEmpty(objPartyMasetr.Sec194C) OrElse objPartyMasetr.Sec194C = "N") Then
                    SectionDescription = "Payment to Contractor/Sub Contractor"
                ElseIf (objPartyMasetr.Sec194C = "Y") Then
                    SectionDescription = "Payment to Transporter"
                End If
            ElseIf (objPartyMasetr.Rate = 0 AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Payment to Transporter"
            ElseIf ((objPartyMasetr.Rate = 2 Or objPartyMasetr.Rate = 1) AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Payment to Contractor/Sub Contractor"
            ElseIf (String.IsNullOrEmpty(objPartyMasetr.Sec194C) OrElse objPartyMasetr.Sec194C = "N") Then
                SectionDescription = "Payment to Contractor/Sub Contractor"
            ElseIf (objPartyMasetr.Sec194C = "Y") Then
                SectionDescription = "Payment to Transporter"
            End If
        End If
        ' Same pattern for 194I: with no certificate, Rate 2 means machinery and Rate 10 means
        ' land and building, and only then is the Sec194I flag used.
        If (objPartyMasetr.Section.Trim.ToUpper = "194I") Then
            If Not (String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) Then
                If (String.IsNullOrEmpty(objPartyMasetr.Sec194I) OrElse objPartyMasetr.Sec194I = "N") Then
                    SectionDescription = "Rent on Land and Building"
                ElseIf (objPartyMasetr.Sec194I = "Y") Then
                    SectionDescription = "Rent on Machinery"
                End If
            ElseIf (objPartyMasetr.Rate = 2 AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Rent on Machinery"
            ElseIf (objPartyMasetr.Rate = 10 AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Rent on Land and Building"
            ElseIf (String.IsNullOrEmpty(objPartyMasetr.Sec194I) OrElse objPartyMasetr.Sec194I = "N") Then
                SectionDescription = "Rent on Land and Building"
            ElseIf (objPartyMasetr.Sec194I = "Y") Then
                SectionDescription = "Rent on Machinery"
            End If
        End If
        ' For 194J without a certificate, Rate 2 selects the technical-services text and Rate 10
        ' the professional-fees text, before the Sec194J flag is consulted.
        If (objPartyMasetr.Section.Trim.ToUpper = "194J") Then
            If Not (String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) Then
                If (String.IsNullOrEmpty(objPartyMasetr.Sec194J) OrElse objPartyMasetr.Sec194J = "N") Then
                    SectionDescription = "Fees for Professional or Technical Services"
                ElseIf (objPartyMasetr.Sec194J = "Y") Then
                    SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
                End If
            ElseIf (objPartyMasetr.Rate = 2 AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
            ElseIf (objPartyMasetr.Rate = 10 AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                SectionDescription = "Fees for Professional or Technical Services"
            ElseIf (String.IsNullOrEmpty(objPartyMasetr.Sec194J) OrElse objPartyMasetr.Sec194J = "N") Then
                SectionDescription = "Fees for Professional or Technical Services"
            ElseIf (objPartyMasetr.Sec194J = "Y") Then
                SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
            End If
        End If
        ' Stays empty when the section is none of the three codes.
        Return SectionDescription
    End Function
    Public Function Get27SectionDescription(ByVal objPartyMasetr As Entity.GST_Push27PartyMaster) As String
        Dim SectionDescription As String = ""
        ' Only these three section values are handled. The middle one is compared ignoring case,
        ' the other two as exact trimmed text, and any other section returns an empty string.
        If (objPartyMasetr.Section.Trim = "195" OrElse objPartyMasetr.Section.Trim.ToUpper = "393(2) [Table: Sl. No.17]".ToUpper OrElse objPartyMasetr.Section.Trim = "1057") Then ' --non resident
            ' With a certificate, "Other" is the default, which nature of remittance and then the
            ' rent flag may replace.
            If (Not String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) Then
                SectionDescription = "Other Payments to Non-Residents"

                ' Nature must equal the literal exactly, apart from case and surrounding spaces.
                If (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES") Then '--royalty
                    SectionDescription = "Royalty and FTS payments made to non-residents u/s 115A"
                ElseIf (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "LONG TERM CAPITAL GAINS") Then '--long term capital gain
                    SectionDescription = "Payment to Non-Resident ( Long Term Capital Gains )"
                ElseIf (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "ROYALTY") Then
                    SectionDescription = "Payment to Non-Resident ( Royality )"
                End If
                ' Runs after the nature checks, so a "Y" or "N" rent flag overrides them. For
                ' example, nature "Royalty" with flag "Y" ends as the rent text.
                If (objPartyMasetr.Is195PaymentToNonResidentRent = "N") Then
                    SectionDescription = "Payment to Non-Resident ( Winning from Lottery / Horse Races etc.)"
                ElseIf (objPartyMasetr.Is195PaymentToNonResidentRent = "Y") Then
                    SectionDescription = "Payment to Non-Resident ( Rent  )"
                End If
            Else
                ' Without a certificate, a nature counts only when paired with its rate: FTS needs
                ' 10, royalty 50, and long-term capital gains 20. Rate 10 with nature "ROYALTY"
                ' matches none of these.
                If (objPartyMasetr.Rate = 10 AndAlso (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES") AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then '--royalty
                    SectionDescription = "Royalty and FTS payments made to non-residents u/s 115A"
                ElseIf (objPartyMasetr.Rate = 50 AndAlso (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "ROYALTY") AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                    SectionDescription = "Payment to Non-Resident ( Royality )"
                ElseIf (objPartyMasetr.Rate = 20 AndAlso (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "LONG TERM CAPITAL GAINS") AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then '--long term capital gain
                    SectionDescription = "Payment to Non-Resident ( Long Term Capital Gains )"
                ElseIf (String.IsNullOrEmpty(objPartyMasetr.CertificateNo) AndAlso String.IsNullOrEmpty(objPartyMasetr.Is195PaymentToNonResidentRent)) Then
                    SectionDescription = "Other Payments to Non-Residents"
                End If
                ' Again placed after the nature rules, so a rent flag wins over any
                ' rate-and-nature match.
                If (objPartyMasetr.Is195PaymentToNonResidentRent = "N" AndAlso (String.IsNullOrEmpty(objPartyMasetr.CertificateNo))) Then
                    SectionDescription = "Payment to Non-Resident ( Winning from Lottery / Horse Races etc.)"
                ElseIf (objPartyMasetr.Is195PaymentToNonResidentRent = "Y") Then
                    SectionDescription = "Payment to Non-Resident ( Rent  )"
                End If
            End If
            ' The VB Trim function returns an empty string for a Nothing PAN, so this test is
            ' reached without an exception. These PAN values override everything above: they
            ' choose by nature alone, with no rate test and "Other" as default, then apply the
            ' rent flag again. For example, Section "195", no certificate, Rate 10, nature
            ' "ROYALTY" and an empty flag first give "Other", and PAN "PANINVALID" turns that into
            ' the royalty text.
            If (Trim(objPartyMasetr.PAN) = "PANNOTAVBL" Or Trim(objPartyMasetr.PAN) = "PANINVALID" Or Trim(objPartyMasetr.PAN) = "PANAPPLIED") Then
                If (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "FEES FOR TECHNICAL SERVICES/ FEES FOR INCLUDED SERVICES") Then '--royalty
                    SectionDescription = "Royalty and FTS payments made to non-residents u/s 115A"
                ElseIf (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "ROYALTY") Then
                    SectionDescription = "Payment to Non-Resident ( Royality )"
                ElseIf (objPartyMasetr.Nature_Of_Remittance.Trim.ToUpper = "LONG TERM CAPITAL GAINS") Then '--long term capital gain
                    SectionDescription = "Payment to Non-Resident ( Long Term Capital Gains )"
                Else
                    SectionDescription = "Other Payments to Non-Residents"
                End If
                If (objPartyMasetr.Is195PaymentToNonResidentRent = "N") Then
                    SectionDescription = "Payment to Non-Resident ( Winning from Lottery / Horse Races etc.)"
                ElseIf (objPartyMasetr.Is195PaymentToNonResidentRent = "Y") Then
                    SectionDescription = "Payment to Non-Resident ( Rent  )"
                End If
            End If
        End If
        Return SectionDescription
    End Function


    ''' <summary>
    ''' The non-resident mapping above, read from a tds_27partymaster DataRow.
    ''' </summary>
    Public Function Get27SectionDescription_Briradex(ByVal dr As DataRow) As String
        ' Fills only the six fields Get27SectionDescription reads, so the row path and the entity
        ' path share one set of rules. Each column must exist in the row, or the DataRow indexer
        ' throws.
        Dim objPartyMasetr As New Entity.GST_Push27PartyMaster
        objPartyMasetr.Section = dr("Section").ToString
        objPartyMasetr.PAN = dr("PAN").ToString
        objPartyMasetr.CertificateNo = dr("CertificateNo").ToString
        ' Val returns 0 for blank or non-numeric text. No non-resident rule tests rate 0, so such
        ' a row falls through to the flag and PAN checks.
        objPartyMasetr.Rate = Val(dr("Rate").ToString)
        objPartyMasetr.Nature_Of_Remittance = dr("Nature_Of_Remittance").ToString
        objPartyMasetr.Is195PaymentToNonResidentRent = dr("Is195PaymentToNonResidentRent").ToString
        Return Get27SectionDescription(objPartyMasetr)
    End Function

    ''' <summary>
    ''' Works on column values through late-bound calls such as Trim and =, so the columns it reads
    ''' must hold string-convertible values. Besides 194C, 194I and 194J, it accepts the other
    ''' section codes listed in each test.
    ''' </summary>
    Public Function GetSectionDescription_Briradex(ByVal dr As DataRow) As String
        Dim SectionDescription As String = ""
        ' Follows the same decision order as GetSectionDescription: certificate plus flag first,
        ' then Rate 0 versus 1 or 2, then the flag alone. The texts returned are the longer
        ' contractor and transporter forms.
        If (dr("Section").Trim.ToUpper = "194C" OrElse dr("Section").Trim.ToUpper = "1024" OrElse dr("Section").Trim.ToUpper = "1023" OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(a)]".ToUpper OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (i).D(b)]".ToUpper) Then
            If Not (String.IsNullOrEmpty(dr("CertificateNo"))) Then
                If (String.IsNullOrEmpty(dr("Sec194C")) OrElse dr("Sec194C") = "N") Then
                    SectionDescription = "Payment to Contractor/Sub Contractor"
                    SectionDescription = "Payment to Contractor/Sub Contractor (including other Transporters)"
                ElseIf (dr("Sec194C") = "Y") Then
                    SectionDescription = "Payment to Transporter"
                    SectionDescription = "Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)"
                End If
            ElseIf (dr("Rate") = 0 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Payment to Transporter"
                SectionDescription = "Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)"
            ElseIf ((dr("Rate") = 2 Or dr("Rate") = 1) AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Payment to Contractor/Sub Contractor"
                SectionDescription = "Payment to Contractor/Sub Contractor (including other Transporters)"
            ElseIf (String.IsNullOrEmpty(dr("Sec194C")) OrElse dr("Sec194C") = "N") Then
                SectionDescription = "Payment to Contractor/Sub Contractor"
                SectionDescription = "Payment to Contractor/Sub Contractor (including other Transporters)"
            ElseIf (dr("Sec194C") = "Y") Then
                SectionDescription = "Payment to Transporter"
                SectionDescription = "Payment to Transporter  having upto 10 trucks(Sec 44AE applicable)"
            End If
        End If
        ' Rent codes follow the 194I rules: certificate plus flag, otherwise Rate 2 for machinery
        ' and Rate 10 for land and building, otherwise the flag.
        If (dr("Section").Trim.ToUpper = "194I" OrElse dr("Section").Trim.ToUpper = "1008" OrElse dr("Section").Trim.ToUpper = "1009" OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 2 (ii).D(a)]".ToUpper OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 2 (ii).D(b)]".ToUpper) Then
            If Not (String.IsNullOrEmpty(dr("CertificateNo"))) OrElse dr("CertificateNo").ToString.Trim <> "" Then
                If (String.IsNullOrEmpty(dr("Sec194I")) OrElse dr("Sec194I") = "N") Then
                    SectionDescription = "Rent on Land and Building"
                ElseIf (dr("Sec194I") = "Y") Then
                    SectionDescription = "Rent on Machinery"
                End If
            ElseIf (dr("Rate") = 2 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Rent on Machinery"
            ElseIf (dr("Rate") = 10 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Rent on Land and Building"
            ElseIf (String.IsNullOrEmpty(dr("Sec194I")) OrElse dr("Sec194I") = "N") Then
                SectionDescription = "Rent on Land and Building"
            ElseIf (dr("Sec194I") = "Y") Then
                SectionDescription = "Rent on Machinery"
            End If

        End If
        ' Fees codes follow the 194J rules, plus a director case for code 1028 on every path.
        If (dr("Section").Trim.ToUpper = "194J" OrElse dr("Section").Trim.ToUpper = "1026" OrElse dr("Section").Trim.ToUpper = "1027" OrElse dr("Section").Trim.ToUpper = "1028" OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (iii).D(a)]".ToUpper OrElse dr("Section").Trim.ToUpper = "393(1) [Table Sl. No. 6 (iii).D(b)]".ToUpper) Then
            If Not (String.IsNullOrEmpty(dr("CertificateNo"))) Then
                If (String.IsNullOrEmpty(dr("Sec194J")) OrElse dr("Sec194J") = "N") Then
                    SectionDescription = "Fees for Professional or Technical Services"
                ElseIf (dr("Sec194J") = "Y") Then
                    SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
                End If
                ' Code 1028 replaces the flag-based text whenever a certificate is present.
                If dr("Section").Trim.ToUpper = "1028" Then SectionDescription = "Remuneration to director"
            ElseIf (dr("Rate") = 2 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
            ElseIf dr("Rate") = 10 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")) AndAlso dr("Section").Trim.ToUpper = "1028") Then
                SectionDescription = "Remuneration to director"
            ElseIf (dr("Rate") = 10 AndAlso (String.IsNullOrEmpty(dr("CertificateNo")))) Then
                SectionDescription = "Fees for Professional or Technical Services"
            Else
                If (String.IsNullOrEmpty(dr("Sec194J")) OrElse dr("Sec194J") = "N") Then
                    SectionDescription = "Fees for Professional or Technical Services"
                ElseIf (dr("Sec194J") = "Y") Then
                    SectionDescription = "Fees for Technical Services(not being a Professional Service)/Business of operation of call centre"
                End If
                ' Same 1028 override for the flag fallback, so no certificate, Rate 5 and code
                ' 1028 still give the director text.
                If dr("Section").Trim.ToUpper = "1028" Then SectionDescription = "Remuneration to director"
            End If
        End If
        ' Empty when the section matches none of the listed codes.
        Return SectionDescription
    End Function


End Class

' Validates one imported DataRow at a time and returns its problems as a single
' semicolon-separated string, or an empty string when the row passes. Each check appends its
' message only when Msg does not already contain it, so repeated checks add a message at most
' once. The last separator is cut off before returning. The first validator covers salary, taxable
' income and per-section gross, qualifying and deduction amounts, and looks for an existing
' deduction under "24". The second covers payment, rate, tax, reason, flag and certificate fields,
' looks for an existing deduction under "26", and checks the computed tax and totals.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports RegistrationCommn
Imports ExtExpress

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Returns the joined messages for one row; callers can treat an empty result as a valid row.
    ''' </summary>
    Private Function ValidateDataOnly24Dededuction_Multiple(ByVal dr As DataRow, ByVal CompName As String) As String
        Dim Msg As String = String.Empty
        Dim Separator As String = ";"
        If String.IsNullOrEmpty(dr("SalaryFromCurrentEmployer")) AndAlso Not Msg.Contains("Enter Salary received by current employer.") Then Msg = Msg & "Enter Salary received by current employer." & Separator
        If Val(dr("TaxableIncome")) = 0 AndAlso Not Msg.Contains("Enter Taxable Income.") Then Msg = Msg & "Enter Taxable Income." & Separator
        ' A positive deduction with a zero gross amount is flagged. Val returns 0 for blank or
        ' non-numeric text, so that counts as zero too. For example, Ded80C=5000 and Gross80C=0
        ' adds "Enter Gross amount 80C.".
        If Val(dr("Gross80C")) = 0 And Val(dr("Ded80C")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80C.") Then Msg = Msg & "Enter Gross amount 80C." & Separator
        If Val(dr("Gross80CCC")) = 0 And Val(dr("Ded80CCC")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80CCC.") Then Msg = Msg & "Enter Gross amount 80CCC." & Separator
        If Val(dr("Gross80CCD")) = 0 And Val(dr("Ded80CCD")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80CCD.") Then Msg = Msg & "Enter Gross amount 80CCD." & Separator
        If Val(dr("Gross80CCD1B")) = 0 And Val(dr("Ded80CCD1B")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80CCD1B.") Then Msg = Msg & "Enter Gross amount 80CCD1B." & Separator
        If Val(dr("Gross80CCD2")) = 0 And Val(dr("Ded80CCD2")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80CCD2.") Then Msg = Msg & "Enter Gross amount 80CCD2." & Separator
        If Val(dr("Gross80D")) = 0 And Val(dr("Ded80D")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80D.") Then Msg = Msg & "Enter Gross amount 80D." & Separator
        If Val(dr("Gross80E")) = 0 And Val(dr("Ded80E")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80E.") Then Msg = Msg & "Enter Gross amount 80E." & Separator
        ' For 80G, 80TTA and OtherCh6A the amounts chain from gross to qualifying to deduction. A
        ' qualifying amount without a gross amount, or a deduction without a qualifying amount, is
        ' each reported separately.
        If Val(dr("Gross80G")) = 0 And Val(dr("Qual80G")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80G.") Then Msg = Msg & "Enter Gross amount 80G." & Separator
        If Val(dr("Ded80G")) > 0 And Val(dr("Qual80G")) = 0 AndAlso Not Msg.Contains("Enter Qualifying amount 80G.") Then Msg = Msg & "Enter Qualifying amount 80G." & Separator
        If Val(dr("Gross80TTA")) = 0 And Val(dr("Qual80TTA")) > 0 AndAlso Not Msg.Contains("Enter Gross amount 80TTA.") Then Msg = Msg & "Enter Gross amount 80TTA." & Separator
        If Val(dr("Ded80TTA")) > 0 And Val(dr("Qual80TTA")) = 0 AndAlso Not Msg.Contains("Enter Qualifying amount 80TTA.") Then Msg = Msg & "Enter Qualifying amount 80TTA." & Separator
        If Val(dr("GrossOtherCh6a")) = 0 And Val(dr("QualOtherCh6a")) > 0 AndAlso Not Msg.Contains("Enter Gross amount OtherCh6A.") Then Msg = Msg & "Enter Gross amount OtherCh6A." & Separator
        If Val(dr("DedOtherCh6a")) > 0 And Val(dr("QualOtherCh6a")) = 0 AndAlso Not Msg.Contains("Enter Qualifying amount OtherCh6A.") Then Msg = Msg & "Enter Qualifying amount OtherCh6A." & Separator
        If String.IsNullOrEmpty(dr("TaxableIncome")) AndAlso Not Msg.Contains("Enter Taxable Income.") Then Msg = Msg & "Enter Taxable Income." & Separator
        If Val(dr("TaxableIncome")) = 0 AndAlso Not Msg.Contains("Enter Taxable Income.") Then Msg = Msg & "Enter Taxable Income." & Separator
        If Val(dr("TaxableIncome")) = 0 AndAlso Not Msg.Contains("Enter Taxable Income.") Then Msg = Msg & "Enter Taxable Income." & Separator
        If String.IsNullOrEmpty(dr("DocumentNo")) AndAlso Not Msg.Contains("Invalid  Document No.") Then Msg = Msg & "Invalid  Document No." & Separator

        ' The duplicate check is skipped when IsModified is exactly the string "Y". The comparison
        ' is case-sensitive and needs a String, so "y" or any other value still triggers it.
        If IsDeductionExist(dr("DocumentNo"), "24") AndAlso Not "Y".Equals(dr("IsModified")) AndAlso Not Msg.Contains("Deduction already exist In database.") Then Msg = Msg & "Deduction already exist In database." & Separator
        ' Strips the trailing separator, for example "A;B;" becomes "A;B".
        If Msg.Length > 0 Then Msg = Msg.Substring(0, (Msg.Length - 1))
        Return Msg
    End Function


    ''' <summary>
    ''' Uses the same message-accumulation pattern as the first validator, applied to payment and
    ''' tax-deducted rows.
    ''' </summary>
    Private Function ValidateDataOnlyDededuction_Multiple(ByVal dr As DataRow, ByVal CompName As String) As String
        Dim Msg As String = String.Empty

        Dim PanCard As String = dr("PAN").ToString().Trim()
        Dim Separator As String = ";"
        If String.IsNullOrEmpty(dr("Section")) AndAlso Not Msg.Contains("Invalid Section.") Then Msg = Msg & "Invalid Section." & Separator
        If String.IsNullOrEmpty(dr("PaymentAmount")) AndAlso Not Msg.Contains("Invalid Amount of payment/ credit.") Then Msg = Msg & "Invalid Amount of payment/ credit." & Separator
        If Val(dr("PaymentAmount")) = 0 AndAlso Not Msg.Contains("Invalid Amount of payment/ credit.") Then Msg = Msg & "Invalid Amount of payment/ credit." & Separator
        ' The date fails when it is empty or when IsValidDate rejects it for the row's Fyear. The
        ' result is converted with CBool before it is negated.
        If (String.IsNullOrEmpty(dr("PaymentDate")) OrElse Not CBool(IsValidDate(dr("PaymentDate"), dr("Fyear")))) AndAlso Not Msg.Contains("Invalid Date On which amount paid / credited") Then Msg = Msg & "Invalid Date On which amount paid / credited" & Separator
        If String.IsNullOrEmpty(dr("Rate")) AndAlso Not Msg.Contains("Invalid Rate at which tax deducted.") Then Msg = Msg & "Invalid Rate at which tax deducted." & Separator
        If String.IsNullOrEmpty(dr("TDS")) AndAlso Not Msg.Contains("Invalid TDS.") Then Msg = Msg & "Invalid TDS." & Separator
        If String.IsNullOrEmpty(dr("Surcharge")) AndAlso Not Msg.Contains("IInvalid Surcharge.") Then Msg = Msg & "Invalid Surcharge." & Separator
        If String.IsNullOrEmpty(dr("Cess")) AndAlso Not Msg.Contains("Invalid Education Cess.") Then Msg = Msg & "Invalid Education Cess." & Separator
        ' The document number is checked only when the total is present, so a row missing the
        ' total reports only the total error here.
        If String.IsNullOrEmpty(dr("TotalDeductedAmt")) Then
            If Not Msg.Contains("Invalid Total Amount Of tax deducted.") Then Msg = Msg & "Invalid Total Amount Of tax deducted." & Separator
        Else
            If String.IsNullOrEmpty(dr("DocumentNo")) AndAlso Not Msg.Contains("Invalid  Document No.") Then Msg = Msg & "Invalid  Document No." & Separator
        End If
        If Not String.IsNullOrEmpty(dr("Reason").Trim) Then If Not IsReasonValid(dr("Reason").Trim) AndAlso Not Msg.Contains("Invalid Reason.") Then Msg = Msg & "Invalid Reason" & Separator
        ' LowerDeductionFlag is optional. Tables without that column skip every flag check, and a
        ' non-empty flag is validated with IsReasonValid, the same as Reason.
        If dr.Table.Columns.Contains("LowerDeductionFlag") Then
            If Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim) Then If Not IsReasonValid(dr("LowerDeductionFlag").Trim) AndAlso Not Msg.Contains("Invalid Flag.") Then Msg = Msg & "Invalid Flag." & Separator
        End If

        ' A certificate number needs a reason. Because of the ElseIf, a missing flag is reported
        ' only when the reason is present, so the row gets at most one of the two messages.
        If String.IsNullOrEmpty(dr("Reason").Trim) AndAlso Not String.IsNullOrEmpty(dr("CertificateNo").Trim) Then
            If Not Msg.Contains("Invalid Reason.") Then Msg = Msg & "Invalid Reason." & Separator
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim) AndAlso Not String.IsNullOrEmpty(dr("CertificateNo").Trim) Then
            If Not Msg.Contains("Invalid Flag.") Then Msg = Msg & "Invalid Flag." & Separator
        End If
        ' A reason or flag of "A" requires a certificate number.
        If String.IsNullOrEmpty(dr("CertificateNo").Trim) AndAlso Not String.IsNullOrEmpty(dr("Reason").Trim) AndAlso dr("Reason").Trim = "A" Then If Not Msg.Contains("Invalid Certificate No.") Then Msg = Msg & "Invalid Certificate No." & Separator
        If dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr("CertificateNo").Trim) AndAlso Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim) AndAlso dr("LowerDeductionFlag").Trim = "A" Then If Not Msg.Contains("Invalid Certificate No.") Then Msg = Msg & "Invalid Certificate No." & Separator

        ' The section rate is checked only when no certificate number is given.
        If String.IsNullOrEmpty(dr("CertificateNo").Trim) And (Not IsSectionRateValid_New(dr)) AndAlso Not Msg.Contains("Invalid Rate.") Then Msg = Msg & "Invalid Rate." & Separator
        If IsDeductionExist(dr("DocumentNo"), "26") AndAlso Not "Y".Equals(dr("IsModified")) AndAlso Not Msg.Contains("Deduction already exist In database.") Then Msg = Msg & "Deduction already exist In database." & Separator
        ' Flags tax below PaymentAmount*Rate/100 unless TDS equals that value rounded down. For
        ' example, 10050 at rate 10 expects 1005, so TDS 1000 is flagged. 10005 at rate 10 expects
        ' 1000.5, which floors to 1000, so TDS 1000 passes and a dropped fraction is tolerated.
        If Math.Round(((Val(dr("PaymentAmount")) * Val(dr("Rate"))) / 100), 2) > Val(dr("TDS")) AndAlso Math.Floor(((Val(dr("PaymentAmount")) * Val(dr("Rate"))) / 100)) <> Val(dr("TDS")) AndAlso Not Msg.Contains("Short deduction.") Then Msg = Msg & "Short deduction." & Separator
        ' TDS, Surcharge and Cess must sum exactly to TotalDeductedAmt. Decimal keeps the
        ' comparison free of floating-point error, for example 1000+0+40 must equal 1040.
        If (CDec(Val(dr("TDS"))) + CDec(Val(dr("Surcharge"))) + CDec(Val(dr("Cess"))) <> CDec(Val(dr("TotalDeductedAmt")))) AndAlso Not Msg.Contains("Invalid Total Deducted Amount.") Then Msg = Msg & "Invalid Total Deducted Amount." & Separator
        ' Removes the trailing separator, as the first validator does.
        If Msg.Length > 0 Then Msg = Msg.Substring(0, (Msg.Length - 1))
        Return Msg
    End Function

End Class

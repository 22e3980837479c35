' Checks one imported DataRow at a time: Form 27 deduction rows, employee rows, and deductee or
' collectee party rows. The single-message validators walk an ordered ElseIf chain and return the
' message of the first check that fails. ValidateDataParty_Multiple instead runs every check and
' joins all failures with semicolons. Each validator reads values from named columns of the row
' and hands format and database lookups to other DALC_mstParty members such as IsTANValid,
' GetCompName, checkPanFormat and IsSectionValid.
Imports Microsoft.VisualBasic
Imports System
Imports System.Linq
Imports System.Data
Imports System.Data.OleDb
Imports ENTITY

Partial Public Class DALC_mstParty

#Region "Validate27DataOnlyDededuction_New"

    ''' <summary>
    ''' Validates a Form 27 deduction row and returns the first failing check's message, or an empty
    ''' string if every check passes. Order matters: cheap presence checks come first, and the PAN,
    ''' rate, duplicate and arithmetic checks run only once every field they read is known to be
    ''' non-empty.
    ''' </summary>
    Private Function Validate27DataOnlyDededuction_New(ByVal dr As DataRow, ByVal CompName As String) As String
        Dim ErrMsg As String = String.Empty
        If String.IsNullOrEmpty(dr("Section")) Then
            ErrMsg = "Invalid Section."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Fyear")) Then
            ErrMsg = "Invalid Finnacial Year."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("PaymentAmount")) Then
            ErrMsg = "Invalid Amount Of payment/ credit."
            Return ErrMsg
        ElseIf Val(dr("PaymentAmount")) = 0 Then
            ErrMsg = "Invalid Amount Of payment/ credit."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("PaymentDate")) OrElse IsValidDate(dr("PaymentDate"), dr("Fyear")) = False Then
            ErrMsg = "Invalid Date On which amount paid / credited"
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Rate")) Then
            ErrMsg = "Invalid Rate at which tax deducted."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("TDS")) Then
            ErrMsg = "Invalid TDS."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Surcharge")) Then
            ErrMsg = "Invalid Surcharge."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Cess")) Then
            ErrMsg = "Invalid Education Cess."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("TotalDeductedAmt")) Then
            ErrMsg = "Invalid Total Amount Of tax deducted."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("DocumentNo")) Then
            ErrMsg = "Invalid  Document No."
            Return ErrMsg
        ElseIf Not String.IsNullOrEmpty(dr("Reason").Trim()) AndAlso Not IsReasonValid(dr("Reason").Trim()) Then
            ErrMsg = "Invalid Reason."
            Return ErrMsg
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) AndAlso Not IsReasonValid(dr("LowerDeductionFlag").Trim()) Then
            ErrMsg = "Invalid Flag."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Reason").Trim()) AndAlso Not String.IsNullOrEmpty(dr("CertificateNo").Trim()) Then
            ErrMsg = "Invalid Reason."
            Return ErrMsg
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) AndAlso Not String.IsNullOrEmpty(dr("CertificateNo").Trim()) Then
            ErrMsg = "Invalid Flag."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("CertificateNo").Trim()) AndAlso Not String.IsNullOrEmpty(dr("Reason").Trim()) AndAlso dr("Reason").Trim() = "A" Then
            ErrMsg = "Invalid Certificate No."
            Return ErrMsg
        ElseIf dr.Table.Columns.Contains("LowerDeductionFlag") AndAlso String.IsNullOrEmpty(dr("CertificateNo").Trim()) AndAlso Not String.IsNullOrEmpty(dr("LowerDeductionFlag").Trim()) AndAlso dr("LowerDeductionFlag").Trim() = "A" Then
            ErrMsg = "Invalid Certificate No."
            Return ErrMsg
        ElseIf IsValidGrossUpIndicator(dr("GrossingUpIndicator").Trim()) = False Then
            ErrMsg = "Invalid Grossing Up Indicator."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Nature_Of_Remittance")) Then
            ErrMsg = "Invalid Nature Of Remittance."
            Return ErrMsg
        ElseIf IsNatureOfRemitanceValid(dr("Nature_Of_Remittance")) = False Then
            ErrMsg = "Invalid Nature Of Remittance."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("TDS_as_per_IT_Act_and_DTAA")) OrElse IsValidTDS_DTAA(dr("TDS_as_per_IT_Act_and_DTAA").Trim()) = False Then
            ErrMsg = "Invalid TDS As per IT Act And DTAA."
            Return ErrMsg
        ElseIf Not String.IsNullOrEmpty(dr("EmailId")) AndAlso IsValidEmailID(dr("EmailId")) = False Then
            ErrMsg = "Invalid EmailID."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Country_to_which_remittance_is_made")) OrElse IsCountryValid(dr("Country_to_which_remittance_is_made")) = False Then
            ErrMsg = "Invalid Country."
            Return ErrMsg
        Else
            ErrMsg = checkPanFormat(dr("PAN"), dr("Rate"), dr("Flat_Door_Block_No"), dr("Road_Street_Lane"), dr("Name_of_Premises"), dr("Area_Locality"), dr("Town_District_City"), dr("EmailId"), dr("Contact_No"), dr("Tax_Identification_No_Unique_Identification_No"), dr("Nature_Of_Remittance"))
            If Not String.IsNullOrEmpty(ErrMsg) Then
                Return ErrMsg
            ElseIf String.IsNullOrEmpty(dr("CertificateNo").Trim()) And IsSectionRate27Valid_New(dr) = False Then
                ErrMsg = "Invalid Rate."
                Return ErrMsg
            ElseIf IsDeductionExist(dr("DocumentNo"), "27") AndAlso dr("IsModified") <> "Y" Then
                ErrMsg = "Deduction already exist In database."
                Return ErrMsg
            ElseIf Math.Round((dr("PaymentAmount") * dr("Rate") / 100), 2) > (dr("TDS")) AndAlso Math.Round((dr("PaymentAmount") * dr("Rate")) / 100, MidpointRounding.AwayFromZero) <> dr("TDS") Then
                ErrMsg = "Short deduction."
                Return ErrMsg
            ElseIf (dr("TDS") + dr("Surcharge") + dr("Cess")) <> dr("TotalDeductedAmt") Then
                ErrMsg = "Invalid Total Deducted Amount."
                Return ErrMsg
            End If
        End If
        Return ErrMsg
    End Function

#End Region

#Region "ValidateDataEmployee"

    ''' <summary>
    ''' Validates an employee row. It returns the first failing message, or an empty string once the
    ''' PAN structure and the employee database check pass.
    ''' </summary>
    Private Function ValidateDataEmployee(ByVal dr As DataRow, ByVal CompName As String) As String
        Dim ErrMsg As String = String.Empty
        If String.IsNullOrEmpty(dr("Fyear")) Then
            ErrMsg = "Invalid Finnacial Year."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("PAN")) Then
            ErrMsg = "Invalid PAN."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("EmployeeName")) Then
            ErrMsg = "Invalid Employee Name."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Tan")) Then
            ErrMsg = "Invalid TAN No."
            Return ErrMsg
        ElseIf IsTANValid(dr("Tan")) = False Then '(1)CHECK TAN STRUCTURE if True then import else generate error.
            ErrMsg = "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)"
            Return ErrMsg
        ElseIf GetCompName(dr("Tan"), dr("Fyear")) = "" Then
            ErrMsg = "Company Not Found."
            Return ErrMsg
        ElseIf dr("PAN").Length <> 10 Then
            ErrMsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return ErrMsg
        Else
            Dim ErrMsg1 As String = ""
            ' Always true at this point, because any other PAN length was rejected just above.
            If dr("PAN").Length = 10 Then
                ErrMsg1 = checkPanFormatForEmployee(dr("PAN"))
            End If
            If Not String.IsNullOrEmpty(ErrMsg1) Then
                ErrMsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
                Return ErrMsg
            ElseIf Not IsDataBaseValidForEmployee() Then
                ErrMsg = "Company Not Found."
                Return ErrMsg
            End If
        End If
        Return ErrMsg
    End Function

#End Region


#Region "ValidateDataParty_New"

    ''' <summary>
    ''' Validates a deductee or collectee row and returns the first failing message. FormType "28"
    ''' switches the name column and message to the Collectee wording, and every other form type
    ''' uses Deductee. The PAN format check depends on FormType "26" or "27".
    ''' </summary>
    Private Function ValidateDataParty_New(ByVal dr As DataRow, ByVal CompName As String, ByVal FormType As String) As String
        Dim ErrMsg As String = String.Empty
        Dim MFormType As String = "Deductee"
        ' Builds the name column key, so the row must contain either a DeducteeName or a
        ' CollecteeName column to match the form type.
        MFormType = IIf(FormType = "28", "Collectee", "Deductee")
        If String.IsNullOrEmpty(dr("Fyear")) Then
            ErrMsg = "Invalid Finnacial Year."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("PAN")) Then
            ErrMsg = "Invalid PAN."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr(MFormType + "Name")) Then
            ErrMsg = "Invalid " + MFormType + " Name."
            Return ErrMsg
        ElseIf String.IsNullOrEmpty(dr("Tan")) Then
            ErrMsg = "Invalid TAN No."
            Return ErrMsg
        ElseIf IsTANValid(dr("Tan")) = False Then '(1)CHECK TAN STRUCTURE if True then import else generate error.
            ErrMsg = "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)"
            Return ErrMsg
        ElseIf GetCompName(dr("Tan"), dr("Fyear")) = "" Then
            ErrMsg = "Company Not Found."
            Return ErrMsg
        ElseIf dr("PAN").Length <> 10 Then
            ErrMsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return ErrMsg
        Else
            ' Form 26 checks the PAN against the rate only. Form 27 also passes address, contact,
            ' tax identification and remittance fields. Any other form type skips the PAN format
            ' check, so ErrMsg stays empty.
            If FormType = "26" Then
                ErrMsg = checkPanFormatFor26(dr("PAN"), dr("Rate"))
            ElseIf FormType = "27" Then
                ErrMsg = checkPanFormat(dr("PAN"), dr("Rate"), dr("Flat_Door_Block_No"), dr("Road_Street_Lane"), dr("Name_of_Premises"), dr("Area_Locality"), dr("Town_District_City"), dr("EmailId"), dr("Contact_No"), dr("Tax_Identification_No_Unique_Identification_No"), dr("Nature_Of_Remittance"))
            End If
            If Not String.IsNullOrEmpty(ErrMsg) Then
                Return ErrMsg
            ElseIf IsDataBaseValid() = False Then
                ErrMsg = "Database Not found."
                Return ErrMsg
            ElseIf Not IsSectionValid(dr("Section"), Val(dr("Fyear"))) Then
                ErrMsg = "Section does Not exist In database."
                Return ErrMsg
            End If
        End If
    End Function

#End Region

#Region "ValidateDataParty_Multiple"

    ''' <summary>
    ''' Runs the same checks as ValidateDataParty_New, but continues past failures and returns every
    ''' message joined by ";", or an empty string if none fail. Each message is appended only if it
    ''' is not already in the text.
    ''' </summary>
    Private Function ValidateDataParty_Multiple(ByVal dr As DataRow, ByVal CompName As String, ByVal FormType As String) As String
        Dim ErrMsg As String = String.Empty
        Dim MFormType As String = "Deductee"
        MFormType = IIf(FormType = "28", "Collectee", "Deductee")
        ' Separator appended after every message. The trailing one is removed before returning.
        Dim MultiErrMsg As String = ";"
        If String.IsNullOrEmpty(dr("Fyear")) AndAlso ErrMsg.Contains("Invalid Finnacial Year.") = False Then
            ErrMsg += "Invalid Finnacial Year." + MultiErrMsg
        End If
        If String.IsNullOrEmpty(dr("PAN")) AndAlso ErrMsg.Contains("Invalid PAN.") = False Then
            ErrMsg += "Invalid PAN." + MultiErrMsg
        End If
        If String.IsNullOrEmpty(dr(MFormType + "Name")) AndAlso ErrMsg.Contains("Invalid " + MFormType + " Name.") = False Then
            ErrMsg += "Invalid " + MFormType + " Name." + MultiErrMsg
        End If
        If String.IsNullOrEmpty(dr("Tan")) AndAlso ErrMsg.Contains("Invalid TAN No.") = False Then
            ErrMsg += "Invalid TAN No." + MultiErrMsg
        End If
        ' Runs even when Tan is empty, so an empty TAN is passed to IsTANValid too and may add the
        ' structure message after "Invalid TAN No.".
        If IsTANValid(dr("Tan")) = False AndAlso ErrMsg.Contains("TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)") = False Then
            ErrMsg += "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)" + MultiErrMsg
        End If
        If GetCompName(dr("Tan"), dr("Fyear")) = "" AndAlso ErrMsg.Contains("Company Not Found.") = False Then
            ErrMsg += "Company Not Found." + MultiErrMsg
        End If
        ' An empty PAN has length 0, so it produces both "Invalid PAN." and this structure
        ' message, giving "Invalid PAN.;PAN Not In Proper Structure(...)".
        If dr("PAN").Length <> 10 AndAlso ErrMsg.Contains("PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)") = False Then
            ErrMsg += "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)" + MultiErrMsg
        End If

        Dim ErrMsg1 As String = ""
        If FormType = "26" Then
            ErrMsg1 = checkPanFormatFor26(dr("PAN"), dr("Rate"))
        ElseIf FormType = "27" Then
            ErrMsg1 = checkPanFormat(dr("PAN"), dr("Rate"), dr("Flat_Door_Block_No"), dr("Road_Street_Lane"), dr("Name_of_Premises"), dr("Area_Locality"), dr("Town_District_City"), dr("EmailId"), dr("Contact_No"), dr("Tax_Identification_No_Unique_Identification_No"), dr("Nature_Of_Remittance"))
        End If
        ' The PAN format helper's message is added only if that exact text is not already in the
        ' collected messages.
        If Not String.IsNullOrEmpty(ErrMsg1) AndAlso ErrMsg.Contains(ErrMsg1) = False Then
            ErrMsg += ErrMsg1 + MultiErrMsg
        End If

        If IsDataBaseValid() = False AndAlso ErrMsg.Contains("Database Not found.") = False Then
            ErrMsg += "Database Not found." + MultiErrMsg
        End If
        If Not IsSectionValid(dr("Section"), Val(dr("Fyear"))) AndAlso ErrMsg.Contains("Section does Not exist In database.") = False Then
            ErrMsg += "Section does Not exist In database." + MultiErrMsg
        End If
        ' Strips the final ";" so the result is a clean list. For example, "Invalid PAN.;Company
        ' Not Found.;" becomes "Invalid PAN.;Company Not Found.".
        If ErrMsg.Length > 0 Then
            ErrMsg = ErrMsg.Substring(0, ErrMsg.Length - 1)
            Return ErrMsg
        End If
        Return ErrMsg

    End Function

#End Region


End Class

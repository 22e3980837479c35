' Validates pushed party-master records before they are stored, with one validator per record
' type: deduction records of type "26", records of type "27" and collection records of type "28".
' ValidateData and Validate28Data stop at the first rule that fails and return its message, while
' Validate27Data_Multiple runs every rule and returns all failed messages joined by semicolons.
' Each validator checks required fields first, then the TAN and PAN format, then the company,
' section, section rate and existing deductions through other class members, and finally the tax
' arithmetic. A record that passes gets no message back: Nothing from the two first-failure
' validators, an empty string from the multiple one.
Imports System.Data.OleDb
Imports Entity
Imports Oracle.ManagedDataAccess.Client
Imports Oracle.ManagedDataAccess.Types
Imports MySql.Data.MySqlClient

Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Checks a type-26 record rule by rule and returns the message of the first rule that fails.
    ''' Later rules rely on earlier ones having held; for example, the PAN length test assumes the
    ''' PAN is non-empty. When every rule passes, no Return runs, so the caller receives Nothing
    ''' rather than an empty string.
    ''' </summary>
    Private Function ValidateData(ByVal Data As GST_PushPartyMaster, ByVal CompName As String) As String
        Dim ErrorMsg As String = String.Empty
        If String.IsNullOrEmpty(Data.Section) Then
            ErrorMsg = "Invalid Section."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Fyear) Then
            ErrorMsg = "Invalid Finnacial Year."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.PAN) Then
            ErrorMsg = "Invalid PAN."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.DeducteeName) Then
            ErrorMsg = "Invalid Deductee Name."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.PaymentAmount) Then
            ErrorMsg = "Invalid Amount Of payment/ credit."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.PaymentDate) OrElse Not CBool(IsValidDate(Data.PaymentDate, Data.Fyear)) Then
            ErrorMsg = "Invalid Date On which amount paid / credited"
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Rate) Then
            ErrorMsg = "Invalid Rate at which tax deducted."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.TDS) Then
            ErrorMsg = "Invalid TDS."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Surcharge) Then
            ErrorMsg = "Invalid Surcharge."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Cess) Then
            ErrorMsg = "Invalid Education Cess."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.TotalDeductedAmt) Then
            ErrorMsg = "Invalid Total Amount Of tax deducted."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.DocumentNo.Trim) Then
            ErrorMsg = "Invalid  Document No."
            Return ErrorMsg
        ElseIf (Not String.IsNullOrEmpty(Data.Reason.Trim)) AndAlso (Not IsReasonValid(Data.Reason.Trim)) Then
            ErrorMsg = "Invalid Reason."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CertificateNo.Trim) AndAlso (Not String.IsNullOrEmpty(Data.Reason.Trim)) AndAlso Data.Reason.Trim() = "A" Then
            ErrorMsg = "Invalid Certificate No."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Tan) Then
            ErrorMsg = "Invalid TAN No."
            Return ErrorMsg
        ElseIf Not IsTANValid(Data.Tan) Then
            ErrorMsg = "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric,Last 1 Is Alphabet)"
            Return ErrorMsg
        ElseIf GetCompName(Data.Tan, Data.Fyear) = "" Then
            ErrorMsg = "Company Not Found."
            Return ErrorMsg
        ElseIf Data.PAN.Length <> 10 Then
            ErrorMsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return ErrorMsg
        End If
        ' checkPanFormatFor26 receives the rate as well as the PAN. Any text it returns becomes
        ' the result, and an empty value lets the checks continue.
        ErrorMsg = checkPanFormatFor26(Data.PAN, Data.Rate)
        If Not String.IsNullOrEmpty(ErrorMsg) Then
            Return ErrorMsg
        ElseIf Not IsDataBaseValid() Then
            ErrorMsg = "Database Not found."
            Return ErrorMsg
        ElseIf Not IsSectionValid(Data.Section, Data.Fyear) Then
            ErrorMsg = "Section does Not exist In database."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CertificateNo.Trim) And Not IsSectionRateValid(Data) Then
            ErrorMsg = "Invalid Rate."
            Return ErrorMsg
        ElseIf IsDeductionExist(Data.DocumentNo, "26") AndAlso "Y".Equals(Data.IsModified) = False Then
            ErrorMsg = "Deduction already exist In database."
            Return ErrorMsg
        ElseIf Math.Round((Data.PaymentAmount * Data.Rate) / 100, 2) > Data.TDS AndAlso Math.Floor((Data.PaymentAmount * Data.Rate) / 100) <> Data.TDS Then
            ErrorMsg = "Short deduction."
            Return ErrorMsg
        ElseIf (Data.TDS + Data.Surcharge + Data.Cess) <> Data.TotalDeductedAmt Then
            ErrorMsg = "Invalid Total Deducted Amount."
            Return ErrorMsg
        End If

    End Function
    ''' <summary>
    ''' Runs every rule on a type-27 record instead of stopping at the first failure, appending each
    ''' failed message followed by ErrorStg. The Contains guard before each append keeps a message
    ''' from repeating when two rules share it, as the amount and reason rules do. The trailing
    ''' separator is removed at the end, so two failures come back as "A;B" and none as an empty
    ''' string.
    ''' </summary>
    Private Function Validate27Data_Multiple(ByVal Data As GST_Push27PartyMaster, ByVal CompName As String) As String
        Dim ErrorMsg As String = String.Empty
        Dim ErrorStg As String = ";"

        Try
            If String.IsNullOrEmpty(Data.Section) Then
                If Not ErrorMsg.Contains("Invalid Section.") Then
                    ErrorMsg &= "Invalid Section." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.Fyear) Then
                If Not ErrorMsg.Contains("Invalid Finnacial Year.") Then
                    ErrorMsg &= "Invalid Finnacial Year." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.PAN) OrElse Data.PAN.Trim = "" Then
                If Not ErrorMsg.Contains("Invalid PAN.") Then
                    ErrorMsg &= "Invalid PAN." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.DeducteeName) Then
                If Not ErrorMsg.Contains("Invalid Deductee Name.") Then
                    ErrorMsg &= "Invalid Deductee Name." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.PaymentAmount) Then
                If Not ErrorMsg.Contains("Invalid Amount Of payment/ credit.") Then
                    ErrorMsg &= "Invalid Amount Of payment/ credit." & ErrorStg
                End If
            End If

            ' Val reads the leading number of the text, so "-5" is rejected as negative. Text that
            ' does not start with a number gives 0 and passes this rule.
            If Not String.IsNullOrEmpty(Data.PaymentAmount) AndAlso Val(Data.PaymentAmount) < 0 AndAlso (Not ErrorMsg.Contains("Invalid Amount Of payment/ credit.")) Then
                If Not ErrorMsg.Contains("Invalid Amount Of payment/ credit.") Then
                    ErrorMsg &= "Invalid Amount Of payment/ credit." & ErrorStg
                End If
            End If


            If String.IsNullOrEmpty(Data.PaymentDate) OrElse (Not CBool(IsValidDate(Data.PaymentDate, Data.Fyear))) Then
                If Not ErrorMsg.Contains("Invalid Date On which amount paid / credited") Then
                    ErrorMsg &= "Invalid Date On which amount paid / credited" & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.Rate) Then
                If Not ErrorMsg.Contains("Invalid Rate at which tax deducted.") Then
                    ErrorMsg &= "Invalid Rate at which tax deducted." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.TDS) Then
                If Not ErrorMsg.Contains("Invalid TDS.") Then
                    ErrorMsg &= "Invalid TDS." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.Surcharge) Then
                If Not ErrorMsg.Contains("Invalid Surcharge.") Then
                    ErrorMsg &= "Invalid Surcharge." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.Cess) Then
                If Not ErrorMsg.Contains("Invalid Education Cess.") Then
                    ErrorMsg &= "Invalid Education Cess." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.TotalDeductedAmt) Then
                If Not ErrorMsg.Contains("Invalid Total Amount Of tax deducted.") Then
                    ErrorMsg &= "Invalid Total Amount Of tax deducted." & ErrorStg
                End If
            End If

            ' The Visual Basic Trim function returns an empty string for Nothing, so fields
            ' trimmed this way are reported as missing rather than throwing.
            If String.IsNullOrEmpty(Trim(Data.DocumentNo)) Then
                If Not ErrorMsg.Contains("Invalid  Document No.") Then
                    ErrorMsg &= "Invalid  Document No." & ErrorStg
                End If
            End If


            ' A reason is mandatory once a certificate number is given. The next rule checks a
            ' given reason with IsReasonValid2728, the same check Validate28Data uses.
            If String.IsNullOrEmpty(Trim(Data.Reason)) AndAlso (Not String.IsNullOrEmpty(Trim(Data.CertificateNo))) AndAlso (Not ErrorMsg.Contains("Invalid Reason.")) Then
                If Not ErrorMsg.Contains("Invalid Reason.") Then
                    ErrorMsg &= "Invalid Reason." & ErrorStg
                End If
            End If

            If (Not String.IsNullOrEmpty(Trim(Data.Reason))) AndAlso (Not IsReasonValid2728(Trim(Data.Reason))) AndAlso (Not ErrorMsg.Contains("Invalid Reason.")) Then
                If Not ErrorMsg.Contains("Invalid Reason.") Then
                    ErrorMsg &= "Invalid Reason." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Trim(Data.CertificateNo)) AndAlso (Not String.IsNullOrEmpty(Trim(Data.Reason))) AndAlso Trim(Data.Reason) = "A" Then
                If (Not ErrorMsg.Contains("Invalid Certificate No.")) Then
                    ErrorMsg &= "Invalid Certificate No." & ErrorStg
                End If
            End If

            ' Unlike ValidateData, the TAN rules do not stop one another. An empty TAN can yield
            ' both the missing and the structure message, and GetCompName is still called with it.
            If String.IsNullOrEmpty(Data.Tan) AndAlso (Not ErrorMsg.Contains("Invalid TAN No.")) Then
                ErrorMsg &= "Invalid TAN No." & ErrorStg
            End If

            ' This structure message has a space after the comma that ValidateData's version
            ' lacks, so callers matching on text see two spellings.
            If Not IsTANValid(Data.Tan) AndAlso (Not ErrorMsg.Contains("TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)")) Then
                ErrorMsg &= "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)" & ErrorStg
            End If

            If GetCompName(Data.Tan, Data.Fyear) = "" AndAlso (Not ErrorMsg.Contains("Company Not Found.")) Then
                ErrorMsg &= "Company Not Found." & ErrorStg
            End If
            ' The untrimmed PAN is counted, so padding spaces make an otherwise 10-character PAN
            ' fail.
            If Data.PAN.Length <> 10 AndAlso (Not ErrorMsg.Contains("PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)")) Then
                ErrorMsg &= "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)" & ErrorStg
            End If

            ' The grossing up indicator, nature of remittance, country and the TDS as per IT Act
            ' and DTAA are all required and validated. Email and contact number are optional and
            ' are checked only when given; the contact number is checked by length alone, with at
            ' most 15 characters.
            If IsValidGrossUpIndicator(Trim(Data.GrossingUpIndicator)) = False AndAlso (Not ErrorMsg.Contains("Invalid Grossing Up Indicator.")) Then
                ErrorMsg &= "Invalid Grossing Up Indicator." & ErrorStg
            End If

            If String.IsNullOrEmpty(Data.Nature_Of_Remittance) OrElse Not IsNatureOfRemitanceValid(Data.Nature_Of_Remittance) Then
                If Not ErrorMsg.Contains("Invalid Nature Of Remittance.") Then
                    ErrorMsg &= "Invalid Nature Of Remittance." & ErrorStg
                End If
            End If

            If String.IsNullOrEmpty(Data.TDS_as_per_IT_Act_and_DTAA) OrElse IsValidTDS_DTAA(Data.TDS_as_per_IT_Act_and_DTAA.Trim) = False Then
                If Not ErrorMsg.Contains("Invalid TDS As per IT Act And DTAA.") Then
                    ErrorMsg &= "Invalid TDS As per IT Act And DTAA." & ErrorStg
                End If
            End If

            If (Not String.IsNullOrEmpty(Data.EmailId)) AndAlso IsValidEmailID(Data.EmailId.Trim) = False AndAlso (Not ErrorMsg.Contains("Invalid EmailID.")) Then
                ErrorMsg &= "Invalid EmailID." & ErrorStg
            End If

            ' The country is passed to IsCountryValid upper-cased, whatever case the caller
            ' supplied.
            If String.IsNullOrEmpty(Data.Country_to_which_remittance_is_made) OrElse IsCountryValid(Data.Country_to_which_remittance_is_made.ToUpper) = False Then
                If Not ErrorMsg.Contains("Invalid Country.") Then
                    ErrorMsg &= "Invalid Country." & ErrorStg
                End If
            End If

            If (Not String.IsNullOrEmpty(Data.Contact_No)) AndAlso Data.Contact_No.Length > 15 AndAlso (Not ErrorMsg.Contains("Invalid Contact No.")) Then
                ErrorMsg &= "Invalid Contact No." & ErrorStg
            End If

            ' checkPanFormat runs only for a non-blank PAN. It receives the rate, the address
            ' fields, email, contact number, tax identification number and nature of remittance
            ' along with the PAN, and any message it returns is appended once.
            If Not String.IsNullOrEmpty(Data.PAN) AndAlso Data.PAN.Trim <> "" Then
                Dim ErrorMsgInPan As String = checkPanFormat(Data.PAN, Data.Rate, Data.Flat_Door_Block_No, Data.Road_Street_Lane, Data.Name_of_Premises, Data.Area_Locality, Data.Town_District_City, Data.EmailId, Data.Contact_No, Data.Tax_Identification_No_Unique_Identification_No, Data.Nature_Of_Remittance)

                If Not String.IsNullOrEmpty(ErrorMsgInPan) AndAlso (Not ErrorMsg.Contains(ErrorMsgInPan)) Then
                    ErrorMsg &= ErrorMsgInPan & ErrorStg
                End If
            End If


            If Not IsDataBaseValid() AndAlso (Not ErrorMsg.Contains("Database Not found.")) Then
                ErrorMsg &= "Database Not found." & ErrorStg
            End If

            If Not IsSectionValid(Data.Section, Data.Fyear) AndAlso (Not ErrorMsg.Contains("Section does Not exist In database.")) Then
                ErrorMsg &= "Section does Not exist In database." & ErrorStg
            End If

            ' Non-short-circuit And makes IsSectionRate27Valid run even when a certificate number
            ' is given; only a blank number lets its result add the message.
            If String.IsNullOrEmpty(Trim(Data.CertificateNo)) And Not IsSectionRate27Valid(Data) AndAlso (Not ErrorMsg.Contains("Invalid Rate.")) Then
                ErrorMsg &= "Invalid Rate." & ErrorStg
            End If

            If IsDeductionExist(Data.DocumentNo, "27") AndAlso "Y".Equals(Data.IsModified) = False AndAlso (Not ErrorMsg.Contains("Deduction already exist In database.")) Then
                ErrorMsg &= "Deduction already exist In database." & ErrorStg
            End If

            ' A shortfall needs both the two-decimal and the whole-number rounding of amount times
            ' rate over 100 to exceed TDS. Math.Round with 0 digits rounds halves to even: 1150 at
            ' rate 1 gives 11.5, which rounds to 12, so TDS 11 fails; 1050 gives 10.5, which
            ' rounds to 10, so TDS 10 passes.
            If Math.Round((Data.PaymentAmount * Data.Rate) / 100, 2) > Data.TDS _
               AndAlso Math.Round((Data.PaymentAmount * Data.Rate) / 100, 0) > Data.TDS _
               AndAlso (Not ErrorMsg.Contains("Short deduction.")) Then
                ErrorMsg &= "Short deduction." & ErrorStg
            End If

            If (Data.TDS + Data.Surcharge + Data.Cess) <> Data.TotalDeductedAmt AndAlso (Not ErrorMsg.Contains("Invalid Total Deducted Amount.")) Then
                ErrorMsg &= "Invalid Total Deducted Amount." & ErrorStg
            End If

            ' Drops the final separator; this is reached only when no exception occurred.
            If ErrorMsg.Length > 0 Then
                ErrorMsg = ErrorMsg.Substring(0, ErrorMsg.Length - 1)
            End If

        Catch ex As Exception
            ' On an exception, the messages gathered so far are returned as they stand, still
            ' ending with the separator. If none were gathered, the result is empty. A Nothing
            ' PAN makes Length throw, which ends the checks here.
            CreateLogStaging("Error = " & ex.Message, "DALC", "Validate27Data_Multiple")
        End Try


        Return ErrorMsg
    End Function
    ''' <summary>
    ''' Checks a type-28 collection record and returns the first failed rule's message. The order
    ''' matches ValidateData, using collection fields, and likewise the caller gets Nothing when
    ''' every rule passes. It adds a rule tying sections to purchase flags, requires a reason
    ''' whenever a certificate number is given, and requires residency flags for placeholder PANs.
    ''' </summary>
    Private Function Validate28Data(ByVal Data As GST_Push28PartyMaster, ByVal CompName As String) As String
        Dim ErrorMsg As String = String.Empty
        If String.IsNullOrEmpty(Data.Section) Then
            ErrorMsg = "Invalid Section."
            Return ErrorMsg
        ElseIf (Data.Section = "206CK" AndAlso Data.Is_Purchase_of_Bullion_or_Jewellery <> "Y") Or
                (Data.Section = "206CJ" AndAlso Data.Is_Purchase_of_Coal_Lignite_or_Iron_Ore <> "Y") Then
            ErrorMsg = "Invalid Section."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Fyear) Then
            ErrorMsg = "Invalid Finnacial Year."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.PAN) Then
            ErrorMsg = "Invalid PAN."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CollecteeName) Then
            ErrorMsg = "Invalid Collectee Name."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CollectAmount) Then
            ErrorMsg = "Invalid Amount Of Collect."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CollectDate) OrElse Not CBool(IsValidDate(Data.CollectDate, Data.Fyear)) Then
            ErrorMsg = "Invalid Date On which amount collected."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Rate) Then
            ErrorMsg = "Invalid Rate at which tax collected."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.TCS) Then
            ErrorMsg = "Invalid TCS."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Surcharge) Then
            ErrorMsg = "Invalid Surcharge."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Cess) Then
            ErrorMsg = "Invalid Education Cess."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.TotalCollectedAmt) Then
            ErrorMsg = "Invalid Total Amount Of tax collected."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.DocumentNo.Trim) Then
            ErrorMsg = "Invalid  Document No."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Reason.Trim) AndAlso Not String.IsNullOrEmpty(Data.CertificateNo.Trim) Then
            ErrorMsg = "Invalid Reason."
            Return ErrorMsg
        ElseIf (Not String.IsNullOrEmpty(Data.Reason.Trim)) AndAlso (Not IsReasonValid2728(Data.Reason.Trim)) Then
            ErrorMsg = "Invalid Reason."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CertificateNo.Trim) AndAlso Not String.IsNullOrEmpty(Data.Reason.Trim) AndAlso (Data.Reason.Trim = "A") Then
            ErrorMsg = "Invalid Certificate No."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.Tan) Then
            ErrorMsg = "Invalid TAN No."
            Return ErrorMsg
        ElseIf Not IsTANValid(Data.Tan) Then
            ErrorMsg = "TAN Not In Proper Structure (First 4 Is Alphabet,Next 5 Is Numeric, Last 1 Is Alphabet)"
            Return ErrorMsg
        ElseIf GetCompName(Data.Tan, Data.Fyear) = "" Then
            ErrorMsg = "Company Not Found."
            Return ErrorMsg
        ElseIf Data.PAN.Length <> 10 Then
            ErrorMsg = "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"
            Return ErrorMsg
        End If
        ErrorMsg = checkPanFormatFor28(Data.PAN, Data.Rate)
        If Not String.IsNullOrEmpty(ErrorMsg) Then
            Return ErrorMsg
        End If

        ' For the three placeholder PAN values, both residency flags must be exactly "Y" or "N"; a
        ' real PAN skips this rule.
        If Trim(Data.PAN) = "PANNOTAVBL" Or Trim(Data.PAN) = "PANINVALID" Or Trim(Data.PAN) = "PANAPPLIED" Then
            If (Data.Is_Collectee_NonResident <> "Y" AndAlso Data.Is_Collectee_NonResident <> "N") OrElse
                (Data.Is_Permanent_Establishment_in_India <> "Y" AndAlso Data.Is_Permanent_Establishment_in_India <> "N") Then
                ErrorMsg = "Invalid 'Is Collectee Non Resident' or 'Is Permanent Establishment in India'"
                Return ErrorMsg
            End If
        End If

        ' These messages are lower-case variants of the ones ValidateData returns, so callers
        ' matching on text must allow for both.
        If Not IsDataBaseValid() Then
            ErrorMsg = "Database not found."
            Return ErrorMsg
        ElseIf Not IsSectionValid(Data.Section, Data.Fyear) Then
            ErrorMsg = "Section does not exist in database."
            Return ErrorMsg
        ElseIf String.IsNullOrEmpty(Data.CertificateNo.Trim) And Not IsSectionRate28Valid(Data) Then
            ErrorMsg = "Invalid Rate."
            Return ErrorMsg
        ElseIf IsDeductionExist(Data.DocumentNo, "28") AndAlso "Y".Equals(Data.IsModified) = False Then
            ErrorMsg = "Deduction already exist in database."
            Return ErrorMsg
        ElseIf Math.Round((Data.CollectAmount * Data.Rate) / 100, 2) > Data.TCS _
           AndAlso Math.Round((Data.CollectAmount * Data.Rate) / 100, MidpointRounding.AwayFromZero) <> Data.TCS Then
            ErrorMsg = "Short deduction."
            Return ErrorMsg
        ElseIf (Data.TCS + Data.Surcharge + Data.Cess) <> Data.TotalCollectedAmt Then
            ErrorMsg = "Invalid Total Collected Amount."
            Return ErrorMsg
        End If

    End Function

End Class

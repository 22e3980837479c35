' Holds one tax-deduction record of 34 columns as typed private fields, and moves it between a
' DataRow and the rest of the program either by name or by position. DataSetToEntity fills the
' fields from a row one column at a time, the public properties read and write single fields, and
' Value looks a field up by its column name regardless of case. CurrObjVal, GetObjName and
' CurrObjOleDataType are overrides that answer for whichever field the inherited Pvt_Position
' selects, giving its value, its column name and the OleDbType to bind it with. Those three share
' one numbering, 0 to 33, that follows the field order. A column added or moved must therefore be
' changed in all three, in Value, in DataSetToEntity, in the constructor, and in the count 34
' passed to the base and returned by FieldCount.
Imports System.Data.OleDb

''' <summary>
''' Binary serialization copies the private fields below, which are all Integer, Double, String or
''' DateTime. A class marked this way also needs its base type, Entity_BaseClass, to be serializable
''' for the whole object to serialize.
''' </summary>
<Serializable()> _
Public Class DetailOfTaxDed26
Inherits Entity_BaseClass

    ''' <summary>
    ''' Leaves every field at its declared default: 0 for numbers, empty text for strings and
    ''' 01/01/1999 for DateTime fields. The 34 passed to the base equals the number of positions, 0
    ''' to 33, that the positional methods handle, and it is also the value FieldCount returns.
    ''' </summary>
    Public Sub New()
        MyBase.New(34)
    End Sub

    ''' <summary>
    ''' Arguments come in the same order as the positions used by CurrObjVal, GetObjName and
    ''' CurrObjOleDataType. The first argument is position 0 and the last, PMT_Form121, is position
    ''' 33; for example, the tenth argument, PMT_DteOfDeposit, is position 9.
    ''' </summary>
    Public Sub New(ByVal PMT_ID As Integer, ByVal PMT_PartyId As Integer, ByVal PMT_TaxSection As String, ByVal PMT_SecRate As Double, ByVal PMT_AmountPaid As Double, ByVal PMT_DteAmountPaid As DateTime, ByVal PMT_RateofTax As Double, ByVal PMT_AmtOfTax As Double, ByVal PMT_DteOfDeduction As DateTime, ByVal PMT_DteOfDeposit As String, ByVal PMT_BankBrCode As String, ByVal PMT_ChallanNo As String, ByVal PMT_DteIssCerti As DateTime, ByVal PMT_Reason As String, ByVal PMT_chkTaxPaid As String, ByVal PMT_TaxDepNo As Integer, ByVal PMT_DOTDSIssue As DateTime, ByVal PMT_BankName As String, ByVal PMT_BankState As String, ByVal PMT_BranchName As String, ByVal PMT_TDSIssueNo As Double, ByVal PMT_AmtInWords As String, ByVal PMT_CessAmount As Double, ByVal PMT_SurchargeAmount As Double, ByVal PMT_RateAmount As Double, ByVal PMT_Updated As String, ByVal PMT_PaidByBookEntry As String, ByVal PMT_CertificateNo As String, ByVal PMT_DocumentNo As String, ByVal PMT_SecDescription As String, ByVal PMT_AggregateIncome As Double, ByVal PMT_SectionNewITAct As String, ByVal PMT_CodeNewITAct As String, ByVal PMT_Form121 As String)
        ' Passes the same 34 to the base as the parameterless constructor, so both ways of
        ' creating the object start the base from the same count.
        MyBase.New(34)

        Me.PVT_ID = PMT_ID
        Me.PVT_PartyId = PMT_PartyId
        Me.PVT_TaxSection = PMT_TaxSection
        Me.PVT_SecRate = PMT_SecRate
        Me.PVT_AmountPaid = PMT_AmountPaid
        Me.PVT_DteAmountPaid = PMT_DteAmountPaid
        Me.PVT_RateofTax = PMT_RateofTax
        Me.PVT_AmtOfTax = PMT_AmtOfTax
        Me.PVT_DteOfDeduction = PMT_DteOfDeduction
        ' PMT_DteOfDeposit is a String while PVT_DteOfDeposit is a DateTime, so this assignment
        ' goes through VB's implicit String-to-Date conversion. Text that cannot be read as a date
        ' throws here, out of the constructor.
        Me.PVT_DteOfDeposit = PMT_DteOfDeposit
        Me.PVT_BankBrCode = PMT_BankBrCode
        Me.PVT_ChallanNo = PMT_ChallanNo
        Me.PVT_DteIssCerti = PMT_DteIssCerti
        Me.PVT_Reason = PMT_Reason
        Me.PVT_chkTaxPaid = PMT_chkTaxPaid
        Me.PVT_TaxDepNo = PMT_TaxDepNo
        Me.PVT_DOTDSIssue = PMT_DOTDSIssue
        Me.PVT_BankName = PMT_BankName
        Me.PVT_BankState = PMT_BankState
        Me.PVT_BranchName = PMT_BranchName
        Me.PVT_TDSIssueNo = PMT_TDSIssueNo
        Me.PVT_AmtInWords = PMT_AmtInWords
        Me.PVT_CessAmount = PMT_CessAmount
        Me.PVT_SurchargeAmount = PMT_SurchargeAmount
        Me.PVT_RateAmount = PMT_RateAmount
        Me.PVT_Updated = PMT_Updated
        Me.PVT_PaidByBookEntry = PMT_PaidByBookEntry
        Me.PVT_CertificateNo = PMT_CertificateNo
        Me.PVT_DocumentNo = PMT_DocumentNo
        Me.PVT_SecDescription = PMT_SecDescription
        Me.PVT_AggregateIncome = PMT_AggregateIncome
        Me.PVT_SectionNewITAct = PMT_SectionNewITAct
        Me.PVT_CodeNewITAct = PMT_CodeNewITAct
        Me.PVT_Form121 = PMT_Form121
    End Sub

    ''' <summary>
    ''' Backing fields, one per column, declared in position order. Each property below reads or
    ''' writes exactly one of them with no check or conversion.
    ''' </summary>
    Private PVT_ID As Integer = 0
    Private PVT_PartyId As Integer = 0
    Private PVT_TaxSection As String = ""
    Private PVT_SecRate As Double = 0
    Private PVT_AmountPaid As Double = 0
    ''' <summary>
    ''' The date fields start from the text 01/01/1999, which is converted to DateTime when the
    ''' object is created. Day and month are both 01, so the result is 1 January 1999 whether the
    ''' culture reads dates day-first or month-first.
    ''' </summary>
    Private PVT_DteAmountPaid As DateTime = "01/01/1999"
    Private PVT_RateofTax As Double = 0
    Private PVT_AmtOfTax As Double = 0
    Private PVT_DteOfDeduction As DateTime = "01/01/1999"
    ''' <summary>
    ''' This field is filled through NullCheckDate in DataSetToEntity, like the other dates, even
    ''' though the full constructor receives its value as text.
    ''' </summary>
    Private PVT_DteOfDeposit As DateTime = "01/01/1999"
    Private PVT_BankBrCode As String = ""
    Private PVT_ChallanNo As String = ""
    Private PVT_DteIssCerti As DateTime = "01/01/1999"
    Private PVT_Reason As String = ""
    Private PVT_chkTaxPaid As String = ""
    Private PVT_TaxDepNo As Integer = 0
    Private PVT_DOTDSIssue As DateTime = "01/01/1999"
    Private PVT_BankName As String = ""
    Private PVT_BankState As String = ""
    Private PVT_BranchName As String = ""
    Private PVT_TDSIssueNo As Double = 0
    Private PVT_AmtInWords As String = ""
    Private PVT_CessAmount As Double = 0
    Private PVT_SurchargeAmount As Double = 0
    Private PVT_RateAmount As Double = 0
    Private PVT_Updated As String = ""
    Private PVT_PaidByBookEntry As String = ""
    Private PVT_CertificateNo As String = ""
    Private PVT_DocumentNo As String = ""
    Private PVT_SecDescription As String = ""
    Private PVT_AggregateIncome As Double = 0
    Private PVT_SectionNewITAct As String = ""
    Private PVT_CodeNewITAct As String = ""
    Private PVT_Form121 As String = ""


    ''' <summary>
    ''' The properties are plain pass-throughs. Setting one changes only its own field and leaves
    ''' Pvt_Position and the other fields as they were.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return PVT_ID
        End Get

        Set(ByVal value As Integer)
            PVT_ID = value
        End Set
    End Property
    Public Property PartyId() As Integer
        Get
            Return PVT_PartyId
        End Get

        Set(ByVal value As Integer)
            PVT_PartyId = value
        End Set
    End Property
    Public Property TaxSection() As String
        Get
            Return PVT_TaxSection
        End Get

        Set(ByVal value As String)
            PVT_TaxSection = value
        End Set
    End Property
    Public Property SecRate() As Double
        Get
            Return PVT_SecRate
        End Get

        Set(ByVal value As Double)
            PVT_SecRate = value
        End Set
    End Property
    Public Property AmountPaid() As Double
        Get
            Return PVT_AmountPaid
        End Get

        Set(ByVal value As Double)
            PVT_AmountPaid = value
        End Set
    End Property
    Public Property DteAmountPaid() As DateTime
        Get
            Return PVT_DteAmountPaid
        End Get

        Set(ByVal value As DateTime)
            PVT_DteAmountPaid = value
        End Set
    End Property
    Public Property RateofTax() As Double
        Get
            Return PVT_RateofTax
        End Get

        Set(ByVal value As Double)
            PVT_RateofTax = value
        End Set
    End Property
    Public Property AmtOfTax() As Double
        Get
            Return PVT_AmtOfTax
        End Get

        Set(ByVal value As Double)
            PVT_AmtOfTax = value
        End Set
    End Property
    Public Property DteOfDeduction() As DateTime
        Get
            Return PVT_DteOfDeduction
        End Get

        Set(ByVal value As DateTime)
            PVT_DteOfDeduction = value
        End Set
    End Property
    Public Property DteOfDeposit() As DateTime
        Get
            Return PVT_DteOfDeposit
        End Get

        Set(ByVal value As DateTime)
            PVT_DteOfDeposit = value
        End Set
    End Property
    Public Property BankBrCode() As String
        Get
            Return PVT_BankBrCode
        End Get

        Set(ByVal value As String)
            PVT_BankBrCode = value
        End Set
    End Property
    Public Property ChallanNo() As String
        Get
            Return PVT_ChallanNo
        End Get

        Set(ByVal value As String)
            PVT_ChallanNo = value
        End Set
    End Property
    Public Property DteIssCerti() As DateTime
        Get
            Return PVT_DteIssCerti
        End Get

        Set(ByVal value As DateTime)
            PVT_DteIssCerti = value
        End Set
    End Property
    Public Property Reason() As String
        Get
            Return PVT_Reason
        End Get

        Set(ByVal value As String)
            PVT_Reason = value
        End Set
    End Property
    Public Property chkTaxPaid() As String
        Get
            Return PVT_chkTaxPaid
        End Get

        Set(ByVal value As String)
            PVT_chkTaxPaid = value
        End Set
    End Property
    Public Property TaxDepNo() As Integer
        Get
            Return PVT_TaxDepNo
        End Get

        Set(ByVal value As Integer)
            PVT_TaxDepNo = value
        End Set
    End Property
    Public Property DOTDSIssue() As DateTime
        Get
            Return PVT_DOTDSIssue
        End Get

        Set(ByVal value As DateTime)
            PVT_DOTDSIssue = value
        End Set
    End Property
    Public Property BankName() As String
        Get
            Return PVT_BankName
        End Get

        Set(ByVal value As String)
            PVT_BankName = value
        End Set
    End Property
    Public Property BankState() As String
        Get
            Return PVT_BankState
        End Get

        Set(ByVal value As String)
            PVT_BankState = value
        End Set
    End Property
    Public Property BranchName() As String
        Get
            Return PVT_BranchName
        End Get

        Set(ByVal value As String)
            PVT_BranchName = value
        End Set
    End Property
    Public Property TDSIssueNo() As Double
        Get
            Return PVT_TDSIssueNo
        End Get

        Set(ByVal value As Double)
            PVT_TDSIssueNo = value
        End Set
    End Property
    Public Property AmtInWords() As String
        Get
            Return PVT_AmtInWords
        End Get

        Set(ByVal value As String)
            PVT_AmtInWords = value
        End Set
    End Property
    Public Property CessAmount() As Double
        Get
            Return PVT_CessAmount
        End Get

        Set(ByVal value As Double)
            PVT_CessAmount = value
        End Set
    End Property
    Public Property SurchargeAmount() As Double
        Get
            Return PVT_SurchargeAmount
        End Get

        Set(ByVal value As Double)
            PVT_SurchargeAmount = value
        End Set
    End Property
    Public Property RateAmount() As Double
        Get
            Return PVT_RateAmount
        End Get

        Set(ByVal value As Double)
            PVT_RateAmount = value
        End Set
    End Property
    Public Property Updated() As String
        Get
            Return PVT_Updated
        End Get

        Set(ByVal value As String)
            PVT_Updated = value
        End Set
    End Property
    Public Property PaidByBookEntry() As String
        Get
            Return PVT_PaidByBookEntry
        End Get

        Set(ByVal value As String)
            PVT_PaidByBookEntry = value
        End Set
    End Property
    Public Property CertificateNo() As String
        Get
            Return PVT_CertificateNo
        End Get

        Set(ByVal value As String)
            PVT_CertificateNo = value
        End Set
    End Property
    Public Property DocumentNo() As String
        Get
            Return PVT_DocumentNo
        End Get

        Set(ByVal value As String)
            PVT_DocumentNo = value
        End Set
    End Property
    Public Property SecDescription() As String
        Get
            Return PVT_SecDescription
        End Get

        Set(ByVal value As String)
            PVT_SecDescription = value
        End Set
    End Property
    Public Property AggregateIncome() As Double
        Get
            Return PVT_AggregateIncome
        End Get

        Set(ByVal value As Double)
            PVT_AggregateIncome = value
        End Set
    End Property
    Public Property SectionNewITAct() As String
        Get
            Return PVT_SectionNewITAct
        End Get

        Set(ByVal value As String)
            PVT_SectionNewITAct = value
        End Set
    End Property
    Public Property CodeNewITAct() As String
        Get
            Return PVT_CodeNewITAct
        End Get

        Set(ByVal value As String)
            PVT_CodeNewITAct = value
        End Set
    End Property
    Public Property Form121() As String
        Get
            Return PVT_Form121
        End Get

        Set(ByVal value As String)
            PVT_Form121 = value
        End Set
    End Property
    ''' <summary>
    ''' Looks a field up by column name and returns it boxed as Object. For example, "dteofdeposit",
    ''' "DteOfDeposit" and "DTEOFDEPOSIT" all return PVT_DteOfDeposit. A null FieldName throws when
    ''' ToUpper is called on it.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String) As Object
        ' Upper-casing the argument is what makes the match case-insensitive, so the Case labels
        ' below must stay in upper case.
        Select Case FieldName.ToUpper
            Case "ID"
                Return Me.PVT_ID
            Case "PARTYID"
                Return Me.PVT_PartyId
            Case "TAXSECTION"
                Return Me.PVT_TaxSection
            Case "SECRATE"
                Return Me.PVT_SecRate
            Case "AMOUNTPAID"
                Return Me.PVT_AmountPaid
            Case "DTEAMOUNTPAID"
                Return Me.PVT_DteAmountPaid
            Case "RATEOFTAX"
                Return Me.PVT_RateofTax
            Case "AMTOFTAX"
                Return Me.PVT_AmtOfTax
            Case "DTEOFDEDUCTION"
                Return Me.PVT_DteOfDeduction
            Case "DTEOFDEPOSIT"
                Return Me.PVT_DteOfDeposit
            Case "BANKBRCODE"
                Return Me.PVT_BankBrCode
            Case "CHALLANNO"
                Return Me.PVT_ChallanNo
            Case "DTEISSCERTI"
                Return Me.PVT_DteIssCerti
            Case "REASON"
                Return Me.PVT_Reason
            Case "CHKTAXPAID"
                Return Me.PVT_chkTaxPaid
            Case "TAXDEPNO"
                Return Me.PVT_TaxDepNo
            Case "DOTDSISSUE"
                Return Me.PVT_DOTDSIssue
            Case "BANKNAME"
                Return Me.PVT_BankName
            Case "BANKSTATE"
                Return Me.PVT_BankState
            Case "BRANCHNAME"
                Return Me.PVT_BranchName
            Case "TDSISSUENO"
                Return Me.PVT_TDSIssueNo
            Case "AMTINWORDS"
                Return Me.PVT_AmtInWords
            Case "CESSAMOUNT"
                Return Me.PVT_CessAmount
            Case "SURCHARGEAMOUNT"
                Return Me.PVT_SurchargeAmount
            Case "RATEAMOUNT"
                Return Me.PVT_RateAmount
            Case "UPDATED"
                Return Me.PVT_Updated
            Case "PAIDBYBOOKENTRY"
                Return Me.PVT_PaidByBookEntry
            Case "CERTIFICATENO"
                Return Me.PVT_CertificateNo
            Case "DOCUMENTNO"
                Return Me.PVT_DocumentNo
            Case "SECDESCRIPTION"
                Return Me.PVT_SecDescription
            Case "AGGREGATEINCOME"
                Return Me.PVT_AggregateIncome
            Case "SECTIONNEWITACT"
                Return Me.PVT_SectionNewITAct
            Case "CODENEWITACT"
                Return Me.PVT_CodeNewITAct
            Case "FORM121"
                Return Me.PVT_Form121
            ' A name that matches no case returns an empty String, not Nothing. A caller therefore
            ' cannot tell an unknown name apart from a String field that is empty.
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the value of the field at the base's current Pvt_Position. The case numbers match
    ''' GetObjName and CurrObjOleDataType, so a caller stepping through positions 0 to 33 can pair
    ''' each value with its column name and its type. For example, at position 22 the three methods
    ''' give PVT_CessAmount, "CessAmount" and OleDbType.Double.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Me.Pvt_Position
            Case 0
                Return Me.PVT_ID
            Case 1
                Return Me.PVT_PartyId
            Case 2
                Return Me.PVT_TaxSection
            Case 3
                Return Me.PVT_SecRate
            Case 4
                Return Me.PVT_AmountPaid
            Case 5
                Return Me.PVT_DteAmountPaid
            Case 6
                Return Me.PVT_RateofTax
            Case 7
                Return Me.PVT_AmtOfTax
            Case 8
                Return Me.PVT_DteOfDeduction
            Case 9
                Return Me.PVT_DteOfDeposit
            Case 10
                Return Me.PVT_BankBrCode
            Case 11
                Return Me.PVT_ChallanNo
            Case 12
                Return Me.PVT_DteIssCerti
            Case 13
                Return Me.PVT_Reason
            Case 14
                Return Me.PVT_chkTaxPaid
            Case 15
                Return Me.PVT_TaxDepNo
            Case 16
                Return Me.PVT_DOTDSIssue
            Case 17
                Return Me.PVT_BankName
            Case 18
                Return Me.PVT_BankState
            Case 19
                Return Me.PVT_BranchName
            Case 20
                Return Me.PVT_TDSIssueNo
            Case 21
                Return Me.PVT_AmtInWords
            Case 22
                Return Me.PVT_CessAmount
            Case 23
                Return Me.PVT_SurchargeAmount
            Case 24
                Return Me.PVT_RateAmount
            Case 25
                Return Me.PVT_Updated
            Case 26
                Return Me.PVT_PaidByBookEntry
            Case 27
                Return Me.PVT_CertificateNo
            Case 28
                Return Me.PVT_DocumentNo
            Case 29
                Return Me.PVT_SecDescription
            Case 30
                Return Me.PVT_AggregateIncome
            Case 31
                Return Me.PVT_SectionNewITAct
            Case 32
                Return Me.PVT_CodeNewITAct
            Case 33
                Return Me.PVT_Form121


            ' Any position outside 0 to 33, including a negative one, returns an empty String
            ' instead of throwing.
            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' The names returned here have the same spelling and case as the column names that
    ''' DataSetToEntity reads from the DataRow. Upper-cased, they match the Case labels in Value, so
    ''' a name taken from here can be passed straight to Value.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Me.Pvt_Position
            Case 0
                Return "ID"
            Case 1
                Return "PartyId"
            Case 2
                Return "TaxSection"
            Case 3
                Return "SecRate"
            Case 4
                Return "AmountPaid"
            Case 5
                Return "DteAmountPaid"
            Case 6
                Return "RateofTax"
            Case 7
                Return "AmtOfTax"
            Case 8
                Return "DteOfDeduction"
            Case 9
                Return "DteOfDeposit"
            Case 10
                Return "BankBrCode"
            Case 11
                Return "ChallanNo"
            Case 12
                Return "DteIssCerti"
            Case 13
                Return "Reason"
            Case 14
                Return "chkTaxPaid"
            Case 15
                Return "TaxDepNo"
            Case 16
                Return "DOTDSIssue"
            Case 17
                Return "BankName"
            Case 18
                Return "BankState"
            Case 19
                Return "BranchName"
            Case 20
                Return "TDSIssueNo"
            Case 21
                Return "AmtInWords"
            Case 22
                Return "CessAmount"
            Case 23
                Return "SurchargeAmount"
            Case 24
                Return "RateAmount"
            Case 25
                Return "Updated"
            Case 26
                Return "PaidByBookEntry"
            Case 27
                Return "CertificateNo"
            Case 28
                Return "DocumentNo"
            Case 29
                Return "SecDescription"
            Case 30
                Return "AggregateIncome"
            Case 31
                Return "SectionNewITAct"
            Case 32
                Return "CodeNewITAct"
            Case 33
                Return "Form121"
            Case Else
                Return ""

        End Select
    End Function

    ''' <summary>
    ''' Gives the OleDbType for the field at the current position. The Integer fields at positions
    ''' 0, 1 and 15 are reported as Decimal. Double fields are reported as Double, String fields as
    ''' VarChar and DateTime fields as Date. A change to a field's .NET type should be mirrored here
    ''' at the same position.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType
        Select Case Me.Pvt_Position
            Case 0
                Return OleDbType.Decimal
            Case 1
                Return OleDbType.Decimal
            Case 2
                Return OleDbType.VarChar
            Case 3
                Return OleDbType.Double
            Case 4
                Return OleDbType.Double
            Case 5
                Return OleDbType.Date
            Case 6
                Return OleDbType.Double
            Case 7
                Return OleDbType.Double
            Case 8
                Return OleDbType.Date
            Case 9
                Return OleDbType.Date
            Case 10
                Return OleDbType.VarChar
            Case 11
                Return OleDbType.VarChar
            Case 12
                Return OleDbType.Date
            Case 13
                Return OleDbType.VarChar
            Case 14
                Return OleDbType.VarChar
            Case 15
                Return OleDbType.Decimal
            Case 16
                Return OleDbType.Date
            Case 17
                Return OleDbType.VarChar
            Case 18
                Return OleDbType.VarChar
            Case 19
                Return OleDbType.VarChar
            Case 20
                Return OleDbType.Double
            Case 21
                Return OleDbType.VarChar
            Case 22
                Return OleDbType.Double
            Case 23
                Return OleDbType.Double
            Case 24
                Return OleDbType.Double
            Case 25
                Return OleDbType.VarChar
            Case 26
                Return OleDbType.VarChar
            Case 27
                Return OleDbType.VarChar
            Case 28
                Return OleDbType.VarChar
            Case 29
                Return OleDbType.VarChar
            Case 30
                Return OleDbType.Double
            Case 31
                Return OleDbType.VarChar
            Case 32
                Return OleDbType.VarChar
            Case 33
                Return OleDbType.VarChar
            Case Else
                Return ""

        End Select
    End Function
    ''' <summary>
    ''' Returns the fixed column count 34, the same number given to the base constructor. It has to
    ''' change together with the Select cases whenever a column is added or removed.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 34

        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Copies a DataRow into the fields by column name, with each column in its own Try block. A
    ''' column missing from the row, or a value that fails to convert, is skipped and leaves that
    ''' field as it was, while the remaining columns still load. Nothing reports a skipped column,
    ''' so an object reused across rows can keep an earlier row's value in a field whose column
    ''' failed.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val returns a Double, so for the Integer fields ID, PartyId and TaxDepNo the result
            ' is rounded when assigned, using VB's round-half-to-even rule: 7.5 becomes 8 and 6.5
            ' becomes 6. A value beyond the Integer range throws, is caught, and leaves the field
            ' unchanged.
            Me.PVT_ID = Val(NullCheckString(dr.Item("ID")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_PartyId = Val(NullCheckString(dr.Item("PartyId")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_TaxSection = NullCheckString(dr.Item("TaxSection"))

        Catch ex As Exception

        End Try
        Try
            ' Numeric columns pass through Val, which reads leading digits with a period as the
            ' decimal point and skips spaces. For example, "12.5abc" gives 12.5, and "1,000" gives
            ' 1 because Val stops at the comma. Empty or non-numeric text gives 0 rather than
            ' throwing.
            Me.PVT_SecRate = Val(NullCheckString(dr.Item("SecRate")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_AmountPaid = Val(NullCheckString(dr.Item("AmountPaid")))

        Catch ex As Exception

        End Try
        Try
            ' Date columns go through NullCheckDate. If that call or the assignment throws, the
            ' field keeps its current value, which on a new object is 01/01/1999.
            Me.PVT_DteAmountPaid = NullCheckDate(dr.Item("DteAmountPaid"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_RateofTax = Val(NullCheckString(dr.Item("RateofTax")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_AmtOfTax = Val(NullCheckString(dr.Item("AmtOfTax")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_DteOfDeduction = NullCheckDate(dr.Item("DteOfDeduction"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_DteOfDeposit = NullCheckDate(dr.Item("DteOfDeposit"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_BankBrCode = NullCheckString(dr.Item("BankBrCode"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_ChallanNo = NullCheckString(dr.Item("ChallanNo"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_DteIssCerti = NullCheckDate(dr.Item("DteIssCerti"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_Reason = NullCheckString(dr.Item("Reason"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_chkTaxPaid = NullCheckString(dr.Item("chkTaxPaid"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_TaxDepNo = Val(NullCheckString(dr.Item("TaxDepNo")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_DOTDSIssue = NullCheckDate(dr.Item("DOTDSIssue"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_BankName = NullCheckString(dr.Item("BankName"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_BankState = NullCheckString(dr.Item("BankState"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_BranchName = NullCheckString(dr.Item("BranchName"))

        Catch ex As Exception

        End Try
        Try
            ' TDSIssueNo is a Double, so the Val result is stored without rounding: "12.5" stays
            ' 12.5, unlike the Integer columns.
            Me.PVT_TDSIssueNo = Val(NullCheckString(dr.Item("TDSIssueNo")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_AmtInWords = NullCheckString(dr.Item("AmtInWords"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_CessAmount = Val(NullCheckString(dr.Item("CessAmount")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_SurchargeAmount = Val(NullCheckString(dr.Item("SurchargeAmount")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_RateAmount = Val(NullCheckString(dr.Item("RateAmount")))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_Updated = NullCheckString(dr.Item("Updated"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_PaidByBookEntry = NullCheckString(dr.Item("PaidByBookEntry"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_CertificateNo = NullCheckString(dr.Item("CertificateNo"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_DocumentNo = NullCheckString(dr.Item("DocumentNo"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_SecDescription = NullCheckString(dr.Item("SecDescription"))

        Catch ex As Exception

        End Try
        Try
            ' AggregateIncome is assigned without Val, so its value goes through VB's implicit
            ' conversion to Double under the current culture. A value such as "1500.75" converts
            ' normally. Text that is not a number throws and is caught, which leaves the previous
            ' value in place instead of becoming 0 as it would in the Val-based columns.
            Me.PVT_AggregateIncome = NullCheckString(dr.Item("AggregateIncome"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_SectionNewITAct = NullCheckString(dr.Item("SectionNewITAct"))

        Catch ex As Exception

        End Try
        Try
            Me.PVT_CodeNewITAct = NullCheckString(dr.Item("CodeNewITAct"))

        Catch ex As Exception

        End Try
        Try
            ' Form121 is the last column read. The blocks follow the position order, but none
            ' depends on another, so their order does not change the result.
            Me.PVT_Form121 = NullCheckString(dr.Item("Form121"))

        Catch ex As Exception

        End Try
    End Sub

End Class

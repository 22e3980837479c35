' Holds one record of twelve values for an assessee: five money amounts, two date ranges, a serial
' number, an assessee id and a head id. It maps that record to and from data rows and OleDb types.
' DataSetToEntity fills the private fields from a DataRow by column name, and Value reads them
' back by name. The three overrides each switch on the inherited Pvt_Position in one shared order
' from 0 to 11, so one position gives a field's value, its column name and its OleDb type
' together. Adding or reordering a field means changing every switch, both constructors' count of
' 12 and FieldCount together.
Imports System.Data.OleDb
''' <summary>
''' Every field declared here is an Integer, Date or Double value type, so all of them take part
''' when an instance is serialized.
''' </summary>
<Serializable()> Public Class MedicalInIndia
    Inherits Entity.Entity_BaseClass
#Region "Variable Decleration"
    Private PVT_Srno As Integer
    Private PVT_AssesseeId As Integer
    ''' <summary>
    ''' AStartDate with AEndDate and FStartDate with FEndDate form two separate date ranges, and no
    ''' code here compares a start with its end.
    ''' </summary>
    Private PVT_AStartDate As Date
    Private PVT_AEndDate As Date
    Private PVT_FStartDate As Date
    Private PVT_FEndDate As Date
    Private PVT_GovtHospital As Double
    Private PVT_EmployerPaid As Double
    Private PVT_MedicalInsurance As Double
    Private PVT_PrivateClinic As Double
    Private PVT_Taxable As Double
    ''' <summary>
    ''' HeadId is a Double, unlike the Integer ids above, and position 11 is the only one reported
    ''' as OleDbType.Double.
    ''' </summary>
    Private PVT_HeadId As Double
#End Region
#Region "Constructor"
    Public Sub New()
        'increment in ur value
        MyBase.New(12)
        PVT_Srno = 0
        PVT_AssesseeId = 0
        ' The string is converted to Date implicitly using the current culture's day and month
        ' order, so the resulting date depends on that culture; all four dates start from the same
        ' value.
        PVT_AStartDate = "1/4/1900"
        PVT_AEndDate = "1/4/1900"
        PVT_FStartDate = "1/4/1900"
        PVT_FEndDate = "1/4/1900"
        PVT_GovtHospital = 0.0
        PVT_EmployerPaid = 0.0
        PVT_MedicalInsurance = 0.0
        PVT_PrivateClinic = 0.0
        PVT_Taxable = 0.0
        PVT_HeadId = 0.0
    End Sub
    ''' <summary>
    ''' Copies each argument into its field unchanged, with no range or date-order checks; the
    ''' parameters follow the same order as positions 0 to 11.
    ''' </summary>
    Public Sub New(ByVal PMT_Srno As Integer, ByVal PMT_AssesseeId As Integer, ByVal PMT_AStartDate As Date, ByVal PMT_AEndDate As Date, ByVal PMT_FStartDate As Date, ByVal PMT_FEndDate As Date, ByVal PMT_GovtHospital As Double, ByVal PMT_EmployerPaid As Double, ByVal PMT_MedicalInsurance As Double, ByVal PMT_PrivateClinic As Double, ByVal PMT_Taxable As Double, ByVal PMT_HeadId As Double)
        'increment in ur value
        MyBase.New(12)
        PVT_Srno = PMT_Srno
        PVT_AssesseeId = PMT_AssesseeId
        PVT_AStartDate = PMT_AStartDate
        PVT_AEndDate = PMT_AEndDate
        PVT_FStartDate = PMT_FStartDate
        PVT_FEndDate = PMT_FEndDate
        PVT_GovtHospital = PMT_GovtHospital
        PVT_EmployerPaid = PMT_EmployerPaid
        PVT_MedicalInsurance = PMT_MedicalInsurance
        PVT_PrivateClinic = PMT_PrivateClinic
        PVT_Taxable = PMT_Taxable
        PVT_HeadId = PMT_HeadId
    End Sub
#End Region
#Region "Property Decleration"
    Public Property Srno() As Integer
        Get
            Return PVT_Srno
        End Get
        Set(ByVal value As Integer)
            PVT_Srno = value
        End Set
    End Property
    Public Property AssesseeId() As Integer
        Get
            Return PVT_AssesseeId
        End Get
        Set(ByVal value As Integer)
            PVT_AssesseeId = value
        End Set
    End Property
    Public Property AStartDate() As Date
        Get
            Return PVT_AStartDate
        End Get
        Set(ByVal value As Date)
            PVT_AStartDate = value
        End Set
    End Property
    Public Property AEndDate() As Date
        Get
            Return PVT_AEndDate
        End Get
        Set(ByVal value As Date)
            PVT_AEndDate = value
        End Set
    End Property
    Public Property FStartDate() As Date
        Get
            Return PVT_FStartDate
        End Get
        Set(ByVal value As Date)
            PVT_FStartDate = value
        End Set
    End Property
    Public Property FEndDate() As Date
        Get
            Return PVT_FEndDate
        End Get
        Set(ByVal value As Date)
            PVT_FEndDate = value
        End Set
    End Property
    Public Property GovtHospital() As Double
        Get
            Return PVT_GovtHospital
        End Get
        Set(ByVal value As Double)
            PVT_GovtHospital = value
        End Set
    End Property
    Public Property EmployerPaid() As Double
        Get
            Return PVT_EmployerPaid
        End Get
        Set(ByVal value As Double)
            PVT_EmployerPaid = value
        End Set
    End Property
    Public Property MedicalInsurance() As Double
        Get
            Return PVT_MedicalInsurance
        End Get
        Set(ByVal value As Double)
            PVT_MedicalInsurance = value
        End Set
    End Property
    Public Property PrivateClinic() As Double
        Get
            Return PVT_PrivateClinic
        End Get
        Set(ByVal value As Double)
            PVT_PrivateClinic = value
        End Set
    End Property
    Public Property Taxable() As Double
        Get
            Return PVT_Taxable
        End Get
        Set(ByVal value As Double)
            PVT_Taxable = value
        End Set
    End Property
    Public Property HeadId() As Double
        Get
            Return PVT_HeadId
        End Get
        Set(ByVal value As Double)
            PVT_HeadId = value
        End Set
    End Property

#End Region
#Region "Methods & Function"
    ''' <summary>
    ''' The name is upper-cased first, so matching ignores case: "govthospital" and "GovtHospital"
    ''' both return PVT_GovtHospital. An unknown name returns an empty string rather than Nothing,
    ''' and a Nothing name throws from ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String) As Object
        Select Case FieldName.ToUpper
            Case "SRNO" : Return PVT_Srno
            Case "ASSESSEEID" : Return PVT_AssesseeId
            Case "ASTARTDATE" : Return PVT_AStartDate
            Case "AENDDATE" : Return PVT_AEndDate
            Case "FSTARTDATE" : Return PVT_FStartDate
            Case "FENDDATE" : Return PVT_FEndDate
            Case "GOVTHOSPITAL" : Return PVT_GovtHospital
            Case "EMPLOYERPAID" : Return PVT_EmployerPaid
            Case "MEDICALINSURANCE" : Return PVT_MedicalInsurance
            Case "PRIVATECLINIC" : Return PVT_PrivateClinic
            Case "TAXABLE" : Return PVT_Taxable
            Case "HEADID" : Return PVT_HeadId
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the field at the base class's current position as an Object; any position outside 0
    ''' to 11 returns an empty string. For example, with Pvt_Position at 7 it returns
    ''' PVT_EmployerPaid.
    ''' </summary>
    Public Overrides Function CurrObjVal() As Object
        Select Case Pvt_Position
            Case 0 : Return PVT_Srno
            Case 1 : Return PVT_AssesseeId
            Case 2 : Return PVT_AStartDate
            Case 3 : Return PVT_AEndDate
            Case 4 : Return PVT_FStartDate
            Case 5 : Return PVT_FEndDate
            Case 6 : Return PVT_GovtHospital
            Case 7 : Return PVT_EmployerPaid
            Case 8 : Return PVT_MedicalInsurance
            Case 9 : Return PVT_PrivateClinic
            Case 10 : Return PVT_Taxable
            Case 11 : Return PVT_HeadId
            Case Else : Return "" : End Select
    End Function
    ''' <summary>
    ''' These are the same strings DataSetToEntity uses as column names, so reading GetObjName and
    ''' CurrObjVal at one position gives a matching column and value.
    ''' </summary>
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0 : Return "Srno"
            Case 1 : Return "AssesseeId"
            Case 2 : Return "AStartDate"
            Case 3 : Return "AEndDate"
            Case 4 : Return "FStartDate"
            Case 5 : Return "FEndDate"
            Case 6 : Return "GovtHospital"
            Case 7 : Return "EmployerPaid"
            Case 8 : Return "MedicalInsurance"
            Case 9 : Return "PrivateClinic"
            Case 10 : Return "Taxable"
            Case 11 : Return "HeadId"
            Case Else : Return "" : End Select
    End Function
    ''' <summary>
    ''' The two Integer fields and the five amounts are reported as Decimal and the four dates as
    ''' Date, while HeadId at position 11 is Double; this order must stay aligned with CurrObjVal
    ''' and GetObjName.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0 : Return System.Data.OleDb.OleDbType.Decimal
            Case 1 : Return System.Data.OleDb.OleDbType.Decimal
            Case 2 : Return System.Data.OleDb.OleDbType.Date
            Case 3 : Return System.Data.OleDb.OleDbType.Date
            Case 4 : Return System.Data.OleDb.OleDbType.Date
            Case 5 : Return System.Data.OleDb.OleDbType.Date
            Case 6 : Return System.Data.OleDb.OleDbType.Decimal
            Case 7 : Return System.Data.OleDb.OleDbType.Decimal
            Case 8 : Return System.Data.OleDb.OleDbType.Decimal
            Case 9 : Return System.Data.OleDb.OleDbType.Decimal
            Case 10 : Return System.Data.OleDb.OleDbType.Decimal
            Case 11 : Return System.Data.OleDb.OleDbType.Double
            Case Else : Return ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the same count given to the base constructor and covered by positions 0 to 11.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 12
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Each column is read in its own Try block. A missing column, for which DataRow.Item throws
    ''' ArgumentException, or a failed conversion leaves only that field at its previous value while
    ''' the remaining fields still load. No error reaches the caller.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val parses leading numeric text into a Double, which is then narrowed to Integer
            ' with rounding. For example, "12.7" gives 12.7 and then 13, "1,234" gives 1 because
            ' Val stops at the comma, and non-numeric text gives 0.
            PVT_Srno = Val(NullCheckString(dr.Item("Srno")))
        Catch ex As Exception

        End Try
        Try
            PVT_AssesseeId = Val(NullCheckString(dr.Item("AssesseeId")))
        Catch ex As Exception

        End Try
        Try
            ' Dates go through NullCheckDate instead of Val, so no numeric parsing applies to the
            ' four date columns.
            PVT_AStartDate = NullCheckDate(dr.Item("AStartDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_AEndDate = NullCheckDate(dr.Item("AEndDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_FStartDate = NullCheckDate(dr.Item("FStartDate"))
        Catch ex As Exception

        End Try
        Try
            PVT_FEndDate = NullCheckDate(dr.Item("FEndDate"))
        Catch ex As Exception

        End Try
        Try
            ' The amount fields keep Val's Double result directly, so "1500.50" loads as 1500.5
            ' with no rounding.
            PVT_GovtHospital = Val(NullCheckString(dr.Item("GovtHospital")))
        Catch ex As Exception

        End Try
        Try
            PVT_EmployerPaid = Val(NullCheckString(dr.Item("EmployerPaid")))
        Catch ex As Exception

        End Try
        Try
            PVT_MedicalInsurance = Val(NullCheckString(dr.Item("MedicalInsurance")))
        Catch ex As Exception

        End Try
        Try
            PVT_PrivateClinic = Val(NullCheckString(dr.Item("PrivateClinic")))
        Catch ex As Exception

        End Try
        Try
            PVT_Taxable = Val(NullCheckString(dr.Item("Taxable")))
        Catch ex As Exception

        End Try
        Try
            ' HeadId is parsed like the amounts and stored as a Double rather than narrowed to
            ' Integer.
            PVT_HeadId = Val(NullCheckString(dr.Item("HeadId")))
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class

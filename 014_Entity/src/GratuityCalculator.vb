''' <summary>
''' Holds one record of fourteen values: nine numbers, two dates and three text fields. It moves
''' them between a DataRow and the positional field walk of the base class. The base is built with a
''' count of 14, and CurrObjVal, GetObjName and CurrObjOleDataType each switch on the inherited
''' Pvt_Position in the same 0 to 13 order, so stepping through positions yields a value, its column
''' name and its OLE DB type that line up. Value reaches the same fields by name instead, and
''' DataSetToEntity fills them from a row one field at a time.
''' </summary>
<Serializable()> Public Class GratuityCalculator
    Inherits Entity_BaseClass

    Private PVT_Accesseeid As Double
    Private PVT_ActApply As Integer
    ''' <summary>
    ''' The two dates are set by both constructors and by DataSetToEntity; in the full constructor
    ''' DOL arrives as a String and is converted on assignment.
    ''' </summary>
    Private PVT_DOJ As Date
    Private PVT_DOL As Date
    Private PVT_PeriodYear As Double
    Private PVT_PeriodMonth As Double
    Private PVT_salary As Double
    Private PVT_DA As Double
    Private PVT_SalaryDA As Double
    Private PVT_HlfMonthSalary As Double
    Private PVT_GratuityRecd As Double
    ''' <summary>
    ''' GratuityMonth is kept as plain text, not as a Date, so no date parsing happens for it
    ''' anywhere in this class.
    ''' </summary>
    Private PVT_GratuityMonth As String
    Private PVT_Other1 As String
    Private PVT_Other2 As String

    Public Sub New()
        ' The count given to the base must equal the number of cases in the positional switches.
        ' Adding a field means updating this count, the three Select blocks, Value, FieldCount and
        ' DataSetToEntity together.
        MyBase.New(14) 'No of Fields

        PVT_Accesseeid = 0
        PVT_ActApply = 0
        ' The string literal is turned into a Date at run time by Visual Basic's implicit
        ' conversion under the current culture, so the day and month order read from it follows
        ' the machine's settings.
        PVT_DOJ = "1 /4 /1900"
        PVT_DOL = "1 /4 /1900"
        PVT_PeriodYear = 0
        PVT_PeriodMonth = 0
        PVT_salary = 0
        PVT_DA = 0
        PVT_SalaryDA = 0
        PVT_HlfMonthSalary = 0
        PVT_GratuityRecd = 0
        PVT_GratuityMonth = ""
        PVT_Other1 = ""
        PVT_Other2 = ""

    End Sub

    ''' <summary>
    ''' Parameters come in the same order as positions 0 to 13. PMT_DOL is a String converted to
    ''' Date on assignment; text that cannot be read as a date makes the constructor throw
    ''' InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal PMT_Accesseeid As Double, ByVal PMT_ActApply As Integer, ByVal PMT_DOJ As Date, ByVal PMT_DOL As String, ByVal PMT_PeriodYear As Double, ByVal PMT_PeriodMonth As Double, ByVal PMT_salary As Double, ByVal PMT_DA As Double, ByVal PMT_SalaryDA As Double, ByVal PMT_HlfMonthSalary As Double, ByVal PMT_GratuityRecd As Double, ByVal PMT_GratuityMonth As String, ByVal PMT_Other1 As String, ByVal PMT_Other2 As String)
        MyBase.New(14) 'No of Fields, In order of fields 
        PVT_Accesseeid = PMT_Accesseeid
        PVT_ActApply = PMT_ActApply
        PVT_DOJ = PMT_DOJ
        PVT_DOL = PMT_DOL
        PVT_PeriodYear = PMT_PeriodYear
        PVT_PeriodMonth = PMT_PeriodMonth
        PVT_salary = PMT_salary
        PVT_DA = PMT_DA
        PVT_SalaryDA = PMT_SalaryDA
        PVT_HlfMonthSalary = PMT_HlfMonthSalary
        PVT_GratuityRecd = PMT_GratuityRecd
        PVT_GratuityMonth = PMT_GratuityMonth
        PVT_Other1 = PMT_Other1
        PVT_Other2 = PMT_Other2

    End Sub


    Public Property Accesseeid() As Double
        Get
            Return PVT_Accesseeid
        End Get
        Set(ByVal vNewValue As Double)
            PVT_Accesseeid = vNewValue
        End Set
    End Property


    Public Property ActApply() As Integer
        Get
            Return PVT_ActApply
        End Get
        Set(ByVal vNewValue As Integer)
            PVT_ActApply = vNewValue
        End Set
    End Property


    Public Property DOJ() As Date
        Get
            Return PVT_DOJ
        End Get
        Set(ByVal vNewValue As Date)
            PVT_DOJ = vNewValue
        End Set
    End Property


    Public Property DOL() As Date
        Get
            Return PVT_DOL
        End Get
        Set(ByVal vNewValue As Date)
            PVT_DOL = vNewValue
        End Set
    End Property


    Public Property PeriodYear() As Double
        Get
            Return PVT_PeriodYear
        End Get
        Set(ByVal vNewValue As Double)
            PVT_PeriodYear = vNewValue
        End Set
    End Property


    Public Property PeriodMonth() As Double
        Get
            Return PVT_PeriodMonth
        End Get
        Set(ByVal vNewValue As Double)
            PVT_PeriodMonth = vNewValue
        End Set
    End Property


    Public Property salary() As Double
        Get
            Return PVT_salary
        End Get
        Set(ByVal vNewValue As Double)
            PVT_salary = vNewValue
        End Set
    End Property


    Public Property DA() As Double
        Get
            Return PVT_DA
        End Get
        Set(ByVal vNewValue As Double)
            PVT_DA = vNewValue
        End Set
    End Property


    Public Property SalaryDA() As Double
        Get
            Return PVT_SalaryDA
        End Get
        Set(ByVal vNewValue As Double)
            PVT_SalaryDA = vNewValue
        End Set
    End Property


    Public Property HlfMonthSalary() As Double
        Get
            Return PVT_HlfMonthSalary
        End Get
        Set(ByVal vNewValue As Double)
            PVT_HlfMonthSalary = vNewValue
        End Set
    End Property


    Public Property GratuityRecd() As Double
        Get
            Return PVT_GratuityRecd
        End Get
        Set(ByVal vNewValue As Double)
            PVT_GratuityRecd = vNewValue
        End Set
    End Property


    Public Property GratuityMonth() As String
        Get
            Return PVT_GratuityMonth
        End Get
        Set(ByVal vNewValue As String)
            PVT_GratuityMonth = vNewValue
        End Set
    End Property


    Public Property Other1() As String
        Get
            Return PVT_Other1
        End Get
        Set(ByVal vNewValue As String)
            PVT_Other1 = vNewValue
        End Set
    End Property


    Public Property Other2() As String
        Get
            Return PVT_Other2
        End Get
        Set(ByVal vNewValue As String)
            PVT_Other2 = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' With no declared return type this returns Object. Names are matched after upper-casing, so
    ''' "salary", "Salary" and "SALARY" all reach the same field. An unknown name returns an empty
    ''' string, and a Nothing name throws NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Value(ByVal FieldName As String)

        Select Case FieldName.ToUpper
            Case "ACCESSEEID"
                Return PVT_Accesseeid
            Case "ACTAPPLY"
                Return PVT_ActApply
            Case "DOJ"
                Return PVT_DOJ
            Case "DOL"
                Return PVT_DOL
            Case "PERIODYEAR"
                Return PVT_PeriodYear
            Case "PERIODMONTH"
                Return PVT_PeriodMonth
            Case "SALARY"
                Return PVT_salary
            Case "DA"
                Return PVT_DA
            Case "SALARYDA"
                Return PVT_SalaryDA
            Case "HLFMONTHSALARY"
                Return PVT_HlfMonthSalary
            Case "GRATUITYRECD"
                Return PVT_GratuityRecd
            Case "GRATUITYMONTH"
                Return PVT_GratuityMonth
            Case "OTHER1"
                Return PVT_Other1
            Case "OTHER2"
                Return PVT_Other2
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' Returns the field at the inherited Pvt_Position; any position outside 0 to 13 yields an
    ''' empty string. The case order here must match GetObjName and CurrObjOleDataType.
    ''' </summary>
    Public Overrides Function CurrObjVal()

        Select Case Pvt_Position
            Case 0
                Return PVT_Accesseeid
            Case 1
                Return PVT_ActApply
            Case 2
                Return PVT_DOJ
            Case 3
                Return PVT_DOL
            Case 4
                Return PVT_PeriodYear
            Case 5
                Return PVT_PeriodMonth
            Case 6
                Return PVT_salary
            Case 7
                Return PVT_DA
            Case 8
                Return PVT_SalaryDA
            Case 9
                Return PVT_HlfMonthSalary
            Case 10
                Return PVT_GratuityRecd
            Case 11
                Return PVT_GratuityMonth
            Case 12
                Return PVT_Other1
            Case 13
                Return PVT_Other2
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' The names returned here are the same spellings DataSetToEntity uses as column keys,
    ''' including the lowercase "salary".
    ''' </summary>
    Public Overrides Function GetObjName()

        Select Case Pvt_Position
            Case 0
                Return "Accesseeid"
            Case 1
                Return "ActApply"
            Case 2
                Return "DOJ"
            Case 3
                Return "DOL"
            Case 4
                Return "PeriodYear"
            Case 5
                Return "PeriodMonth"
            Case 6
                Return "salary"
            Case 7
                Return "DA"
            Case 8
                Return "SalaryDA"
            Case 9
                Return "HlfMonthSalary"
            Case 10
                Return "GratuityRecd"
            Case 11
                Return "GratuityMonth"
            Case 12
                Return "Other1"
            Case 13
                Return "Other2"
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' ActApply, an Integer in this class, is reported as Decimal, the two dates as Date, the other
    ''' numbers as Double and the three text fields as VarChar.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As OleDb.OleDbType

        Select Case Pvt_Position
            Case 0
                Return OleDb.OleDbType.Double
            Case 1
                Return OleDb.OleDbType.Decimal
            Case 2
                Return OleDb.OleDbType.Date
            Case 3
                Return OleDb.OleDbType.Date
            Case 4
                Return OleDb.OleDbType.Double
            Case 5
                Return OleDb.OleDbType.Double
            Case 6
                Return OleDb.OleDbType.Double
            Case 7
                Return OleDb.OleDbType.Double
            Case 8
                Return OleDb.OleDbType.Double
            Case 9
                Return OleDb.OleDbType.Double
            Case 10
                Return OleDb.OleDbType.Double
            Case 11
                Return OleDb.OleDbType.VarChar
            Case 12
                Return OleDb.OleDbType.VarChar
            Case 13
                Return OleDb.OleDbType.VarChar
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' The fixed 14 matches the count passed to the base constructor.
    ''' </summary>
    Public Function FieldCount() As Integer

        Try
            Return 14
        Catch ex As Exception
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' Each assignment sits in its own Try with an empty Catch. A missing column, which makes the
    ''' DataRow indexer throw ArgumentException, or a value that will not convert leaves that field
    ''' at its earlier value while the later fields still load.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)

        Try
            ' Val reads only the leading numeric part of the text: "1250.50" gives 1250.5, "12abc"
            ' gives 12 and "" gives 0.
            PVT_Accesseeid = Val(NullCheckString(dr("Accesseeid")))
        Catch ex As Exception
        End Try

        Try
            ' Val returns a Double, and assigning it to an Integer rounds half to even, so "2.5"
            ' stores 2 and "3.5" stores 4.
            PVT_ActApply = Val(NullCheckString(dr("ActApply")))
        Catch ex As Exception
        End Try

        Try
            ' The branch depends on the length of the value's ToString form. Eight-character
            ' values go through GetNumberDate; all others are taken as text and converted to Date
            ' implicitly. A failed conversion is caught and leaves DOJ unchanged.
            If dr("DOJ").ToString.Length = 8 Then
                PVT_DOJ = NullCheckString(GetNumberDate(dr("DOJ")))
            Else
                PVT_DOJ = NullCheckString(dr("DOJ"))
            End If
        Catch ex As Exception
        End Try

        Try
            ' DOL follows the same eight-character rule as DOJ, with the same fallback and the
            ' same silent keep-old-value on failure.
            If dr("DOL").ToString.Length = 8 Then
                PVT_DOL = NullCheckString(GetNumberDate(dr("DOL")))
            Else
                PVT_DOL = NullCheckString(dr("DOL"))
            End If
        Catch ex As Exception
        End Try

        Try
            PVT_PeriodYear = Val(NullCheckString(dr("PeriodYear")))
        Catch ex As Exception
        End Try

        Try
            PVT_PeriodMonth = Val(NullCheckString(dr("PeriodMonth")))
        Catch ex As Exception
        End Try

        Try
            PVT_salary = Val(NullCheckString(dr("salary")))
        Catch ex As Exception
        End Try

        Try
            PVT_DA = Val(NullCheckString(dr("DA")))
        Catch ex As Exception
        End Try

        Try
            PVT_SalaryDA = Val(NullCheckString(dr("SalaryDA")))
        Catch ex As Exception
        End Try

        Try
            PVT_HlfMonthSalary = Val(NullCheckString(dr("HlfMonthSalary")))
        Catch ex As Exception
        End Try

        Try
            PVT_GratuityRecd = Val(NullCheckString(dr("GratuityRecd")))
        Catch ex As Exception
        End Try

        Try
            ' The three text fields are copied without Val, so their content is stored as returned
            ' rather than reduced to a number.
            PVT_GratuityMonth = NullCheckString(dr("GratuityMonth"))
        Catch ex As Exception
        End Try

        Try
            PVT_Other1 = NullCheckString(dr("Other1"))
        Catch ex As Exception
        End Try

        Try
            PVT_Other2 = NullCheckString(dr("Other2"))
        Catch ex As Exception
        End Try


    End Sub


End Class

' Holds one employee's extended record, eleven fields from serial number to actual joining date,
' and moves it between database rows and typed properties. Field order 0 to 10 is the contract:
' the base constructor gets 11, FieldCount returns 11, and CurrObjVal, GetObjName and both
' data-type functions map the same index to the same field through the inherited Pvt_Position. A
' caller sets that position and reads name, value and type together, so a field added or reordered
' must change in every one of these places at once. DataSetToEntity fills the fields from a
' DataRow, and Value reads them back by column name.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
''' <summary>
''' Binary serialization of this object also needs the base class to be serializable, because
''' inherited state is written too.
''' </summary>
<Serializable()> _
Public Class mstEmployeeExt
    Inherits Entity_BaseClass
    Private PVT_SerialNo As Double
    Private PVT_EmailID As String
    Private PVT_PhoneNo As Double
    Private PVT_MobileNo As Double
    Private PVT_Residency As String
    Private PVT_Other1 As String
    Private PVT_Other2 As String
    Private PVT_EmployeeCode As String
    Private PVT_AadharNo As String
    Private PVT_If194PApplicable As String
    Private PVT_dtpDOJActual As Date
    Public Sub New()
        ' The count 11 passed to the base must equal the number of positions handled by the Select
        ' Case functions below.
        MyBase.New(11)
        PVT_SerialNo = 0
        PVT_EmailID = ""
        PVT_PhoneNo = 0
        PVT_MobileNo = 0
        PVT_Residency = ""
        PVT_Other1 = ""
        PVT_Other2 = ""
        PVT_EmployeeCode = ""
        PVT_AadharNo = ""
        PVT_If194PApplicable = ""
        ' The string is converted to a Date at run time using the current culture, so the day and
        ' month order of this default depends on the machine's regional settings.
        PVT_dtpDOJActual = "01/04/1900"
    End Sub
    ''' <summary>
    ''' The joining date arrives as a string and is converted implicitly on assignment, so a string
    ''' that cannot be parsed as a date throws from the constructor.
    ''' </summary>
    Public Sub New(ByVal PMT_SerialNo As Double, ByVal PMT_EmailID As String, ByVal PMT_PhoneNo As Double, ByVal PMT_MobileNo As Double, ByVal PMT_Residency As String, ByVal PMT_Other1 As String, ByVal PMT_Other2 As String, ByVal PMT_EmployeeCode As String, ByVal PMT_AadharNo As String, ByVal PMT_if194PApplicable As String, ByVal PMT_dtpDOJActual As String)
        MyBase.New(11)
        PVT_SerialNo = PMT_SerialNo
        PVT_EmailID = PMT_EmailID
        PVT_PhoneNo = PMT_PhoneNo
        PVT_MobileNo = PMT_MobileNo
        PVT_Residency = PMT_Residency
        PVT_Other1 = PMT_Other1
        PVT_Other2 = PMT_Other2
        PVT_EmployeeCode = PMT_EmployeeCode
        PVT_AadharNo = PMT_AadharNo
        PVT_If194PApplicable = PMT_if194PApplicable
        ' If conversion fails, the exception propagates to the caller and no object is created.
        PVT_dtpDOJActual = PMT_dtpDOJActual
    End Sub
    Public Property SerialNo() As Double
        Get
            Return PVT_SerialNo
        End Get
        Set(value As Double)
            PVT_SerialNo = value
        End Set
    End Property
    Public Property EmailID() As String
        Get
            Return PVT_EmailID
        End Get
        Set(value As String)
            PVT_EmailID = value
        End Set
    End Property
    Public Property PhoneNo() As Double
        Get
            Return PVT_PhoneNo
        End Get
        Set(value As Double)
            PVT_PhoneNo = value
        End Set
    End Property
    Public Property MobileNo() As Double
        Get
            Return PVT_MobileNo
        End Get
        Set(value As Double)
            PVT_MobileNo = value
        End Set
    End Property
    Public Property Residency() As String
        Get
            Return PVT_Residency
        End Get
        Set(value As String)
            PVT_Residency = value
        End Set
    End Property
    Public Property Other1() As String
        Get
            Return PVT_Other1
        End Get
        Set(value As String)
            PVT_Other1 = value
        End Set
    End Property
    Public Property Other2() As String
        Get
            Return PVT_Other2
        End Get
        Set(value As String)
            PVT_Other2 = value
        End Set
    End Property
    Public Property EmployeeCode() As String
        Get
            Return PVT_EmployeeCode
        End Get
        Set(value As String)
            PVT_EmployeeCode = value
        End Set
    End Property
    Public Property AadharNo() As String
        Get
            Return PVT_AadharNo
        End Get
        Set(value As String)
            PVT_AadharNo = value
        End Set
    End Property
    Public Property if194PApplicable() As String
        Get
            Return PVT_If194PApplicable
        End Get
        Set(value As String)
            PVT_If194PApplicable = value
        End Set
    End Property
    Public Property dtpDOJActual() As Date
        Get
            Return PVT_dtpDOJActual
        End Get
        Set(value As Date)
            PVT_dtpDOJActual = value
        End Set
    End Property
    Public Function Value(ByVal FieldName As String) As Object
        ' The match ignores case because the name is upper-cased first, so "emailid" and "EmailID"
        ' both return the email field. A Nothing FieldName throws here.
        Select Case FieldName.ToUpper
            Case "SERIALNO"
                Return PVT_SerialNo
            Case "EMAILID"
                Return PVT_EmailID
            Case "PHONENO"
                Return PVT_PhoneNo
            Case "MOBILENO"
                Return PVT_MobileNo
            Case "RESIDENCY"
                Return PVT_Residency
            Case "OTHER1"
                Return PVT_Other1
            Case "OTHER2"
                Return PVT_Other2
            Case "EMPLOYEECODE"
                Return PVT_EmployeeCode
            Case "AADHARNO"
                Return PVT_AadharNo
            Case "IF194PAPPLICABLE"
                Return PVT_If194PApplicable
            Case "DTPDOJACTUAL"
                Return PVT_dtpDOJActual
            ' An unknown name returns an empty string, not Nothing, so callers cannot tell it
            ' apart from a text field that is really empty.
            Case Else
                Return ""
        End Select
    End Function
    Public Overrides Function CurrObjVal() As Object
        ' Positions here must match GetObjName and the two data-type functions, so that index 7 is
        ' EmployeeCode in all four.
        Select Case Pvt_Position
            Case 0
                Return PVT_SerialNo
            Case 1
                Return PVT_EmailID
            Case 2
                Return PVT_PhoneNo
            Case 3
                Return PVT_MobileNo
            Case 4
                Return PVT_Residency
            Case 5
                Return PVT_Other1
            Case 6
                Return PVT_Other2
            Case 7
                Return PVT_EmployeeCode
            Case 8
                Return PVT_AadharNo
            Case 9
                Return PVT_If194PApplicable
            Case 10
                Return PVT_dtpDOJActual
            ' A position outside 0 to 10 gives an empty string, which lets a loop that overruns
            ' the field count end without an exception.
            Case Else
                Return ""
        End Select
    End Function
    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                Return "SerialNo"
            Case 1
                Return "EmailID"
            Case 2
                Return "PhoneNo"
            Case 3
                Return "MobileNo"
            Case 4
                Return "Residency"
            Case 5
                Return "Other1"
            Case 6
                Return "Other2"
            Case 7
                Return "EmployeeCode"
            Case 8
                Return "AadharNo"
            Case 9
                ' This name matches the column key read in DataSetToEntity, not the casing of the
                ' public property.
                Return "If194PApplicable"
            Case 10
                Return "dtpDOJActual"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The value must stay equal to the base constructor argument and to the highest position
    ''' handled plus one.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 11
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Function to set a DataRow from Database to Class members
    ''' </summary>
    ''' <param name="dr">DataRow from Database</param>
    ''' <remarks>Before calling this function, dr variable should be returned from the Database</remarks>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        ' Each field is read in its own Try, so a missing column (which makes the DataRow indexer
        ' throw) or a bad value leaves only that field at its current value while the rest still
        ' load. Val reads the leading number of the text: "98x" gives 98, and an empty string
        ' gives 0.
        Try
            PVT_SerialNo = Val(NullCheckString(dr("SerialNo")))
        Catch ex As Exception
        End Try
        Try
            PVT_EmailID = NullCheckString(dr("EmailID"))
        Catch ex As Exception
        End Try
        Try
            PVT_PhoneNo = Val(NullCheckString(dr("PhoneNo")))
        Catch ex As Exception
        End Try
        Try
            PVT_MobileNo = Val(NullCheckString(dr("MobileNo")))
        Catch ex As Exception
        End Try
        Try
            PVT_Residency = NullCheckString(dr("Residency"))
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
        Try
            PVT_EmployeeCode = NullCheckString(dr("EmployeeCode"))
        Catch ex As Exception
        End Try
        Try
            PVT_AadharNo = NullCheckString(dr("AadharNo"))
        Catch ex As Exception
        End Try
        Try
            PVT_If194PApplicable = NullCheckString(dr("If194PApplicable"))
        Catch ex As Exception
        End Try
        Try
            ' The test is on the length of the value's text. An 8-character value is converted to
            ' an integer and passed through GetNumberDate, and any other value is assigned
            ' straight to the Date field. A non-numeric 8-character value makes CInt throw, so the
            ' field keeps its earlier date.
            If dr("dtpDOJActual").ToString.Length = 8 Then
                PVT_dtpDOJActual = NullCheckString(GetNumberDate(CInt(dr("dtpDOJActual"))))
            Else
                PVT_dtpDOJActual = NullCheckString(dr("dtpDOJActual"))
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Overrides Function CurrObjOleDataType() As OleDbType
        ' There is no Case Else, so a position outside 0 to 10 returns the enum's zero value
        ' instead of failing.
        Select Case Pvt_Position
            Case 0
                Return [OleDbType].Double
            Case 1
                Return [OleDbType].VarChar
            Case 2
                Return [OleDbType].Double
            Case 3
                Return [OleDbType].Double
            Case 4
                Return [OleDbType].VarChar
            Case 5
                Return [OleDbType].VarChar
            Case 6
                Return [OleDbType].VarChar
            Case 7
                Return [OleDbType].VarChar
            Case 8
                Return [OleDbType].VarChar
            Case 9
                Return [OleDbType].VarChar
            Case 10
                Return [OleDbType].Date
        End Select
    End Function
    Public Overrides Function CurrObjMySQLDataType() As MySqlDbType
        ' These types are chosen per position separately from the OleDb list above, so the two
        ' providers can bind different types for the same field (position 0 here is Int32). Like
        ' the OleDb version, an out-of-range position returns the enum's zero value.
        Select Case Pvt_Position
            Case 0
                Return MySqlDbType.Int32
            Case 1
                Return MySqlDbType.VarChar
            Case 2
                Return MySqlDbType.Double
            Case 3
                Return MySqlDbType.Double
            Case 4
                Return MySqlDbType.VarChar
            Case 5
                Return MySqlDbType.VarChar
            Case 6
                Return MySqlDbType.VarChar
            Case 7
                Return MySqlDbType.VarChar
            Case 8
                Return MySqlDbType.VarChar
            Case 9
                Return MySqlDbType.VarChar
            Case 10
                Return MySqlDbType.Double
        End Select
    End Function
End Class

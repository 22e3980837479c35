''' <summary>
''' Holds one employee record as five string values; each property just stores and returns its own
''' private field with no checks, so an unset value stays Nothing.
''' </summary>
Public Class EmployeeDuplicateList
    ''' <summary>
    ''' Kept as a String, so a value with leading zeros or letters is stored unchanged.
    ''' </summary>
    Private _SerialNo As String
    Public Property SerialNo() As String
        Get
            Return _SerialNo
        End Get
        Set(ByVal value As String)
            _SerialNo = value
        End Set
    End Property

    Private _EmpPan As String
    Public Property EmpPan() As String
        Get
            Return _EmpPan
        End Get
        Set(ByVal value As String)
            _EmpPan = value
        End Set
    End Property

    Private _EmpName As String
    Public Property EmpName() As String
        Get
            Return _EmpName
        End Get
        Set(ByVal value As String)
            _EmpName = value
        End Set
    End Property

    Private _EmpCode As String
    Public Property EmpCode() As String
        Get
            Return _EmpCode
        End Get
        Set(ByVal value As String)
            _EmpCode = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by callers, like the other values; nothing here derives it from EmpName.
    ''' </summary>
    Private _Diff_name As String
    Public Property Diff_name() As String
        Get
            Return _Diff_name
        End Get
        Set(ByVal value As String)
            _Diff_name = value
        End Set
    End Property
End Class

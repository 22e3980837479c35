''' <summary>
''' Holds one record of six Double values and exposes them three ways: typed properties, lookup by
''' column name through Value, and position-based reads through CurrObjVal, GetObjName and
''' CurrObjOleDataType, which all switch on the inherited Pvt_Position. DataSetToEntity fills the
''' fields from a DataRow whose column names are the same strings GetObjName returns. The position
''' order 0 to 5 is shared by the three position-based overrides, so adding or reordering a field
''' means editing each of them, FieldCount and the count passed to the base constructor together.
''' </summary>
<Serializable()> _
Public Class PreSalTDS
    Inherits Entity_BaseClass

    Private PVT_SerialNo As Double
    Private PVT_Accesseeid As Double
    Private PVT_Salary As Double
    Private PVT_TDS As Double
    Private PVT_OtherTDS As Double
    Private PVT_OtherTCS As Double
    Public Sub New()
        ' The 6 passed to the base constructor equals FieldCount and the number of positions 0 to
        ' 5 that the position-based overrides handle.
        MyBase.New(6)
        PVT_SerialNo = 0
        PVT_Accesseeid = 0
        PVT_Salary = 0
        PVT_TDS = 0
        PVT_OtherTDS = 0
        PVT_OtherTCS = 0
    End Sub
    Public Sub New(ByVal PMT_SerialNo As Double, ByVal PMT_Accesseeid As Double, ByVal PMT_Salary As Double, ByVal PMT_TDS As Double, ByVal PMT_OtherTDS As Double, ByVal PVT_OtherTCS As Double)
        MyBase.New(6)
        PVT_SerialNo = PMT_SerialNo
        PVT_Accesseeid = PMT_Accesseeid
        PVT_Salary = PMT_Salary
        PVT_TDS = PMT_TDS
        PVT_OtherTDS = PMT_OtherTDS
        ' The last parameter has the same name as the field, so inside this constructor the bare
        ' name means the parameter and Me. is what reaches the field; dropping Me. would assign
        ' the parameter to itself and leave the field at 0.
        Me.PVT_OtherTCS = PVT_OtherTCS
    End Sub

    Public Property SerialNo() As Double
        Get
            Return PVT_SerialNo
        End Get
        Set(ByVal Value As Double)
            PVT_SerialNo = Value
        End Set
    End Property


    Public Property Accesseeid() As Double
        Get
            Return PVT_Accesseeid
        End Get
        Set(ByVal Value As Double)
            PVT_Accesseeid = Value
        End Set
    End Property


    Public Property Salary() As Double
        Get
            Return PVT_Salary
        End Get
        Set(ByVal Value As Double)
            PVT_Salary = Value
        End Set
    End Property


    Public Property TDS() As Double
        Get
            Return PVT_TDS
        End Get
        Set(ByVal Value As Double)
            PVT_TDS = Value
        End Set
    End Property


    Public Property OtherTDS() As Double
        Get
            Return PVT_OtherTDS
        End Get
        Set(ByVal Value As Double)
            PVT_OtherTDS = Value
        End Set
    End Property


    Public Property OtherTCS() As Double
        Get
            Return PVT_OtherTCS
        End Get
        Set(ByVal Value As Double)
            PVT_OtherTCS = Value
        End Set
    End Property

    Public Function Value(ByVal FieldName As String) As Object
        ' The name is upper-cased first, so matching ignores case and "salary" and "SALARY" both
        ' return PVT_Salary; a Nothing name throws on ToUpper.
        Select Case FieldName.ToUpper
            Case "SERIALNO"
                Value = PVT_SerialNo
            Case "ACCESSEEID"
                Value = PVT_Accesseeid
            Case "SALARY"
                Value = PVT_Salary
            Case "TDS"
                Value = PVT_TDS
            Case "OTHERTDS"
                Value = PVT_OtherTDS
            Case "OTHERTCS"
                Value = PVT_OtherTCS
            ' An unknown name returns an empty String rather than a number, so callers get a
            ' different type for a miss than for a hit.
            Case Else
                Value = ""
        End Select
    End Function

    Public Overrides Function CurrObjVal() As Object
        ' Positions map 0 SerialNo through 5 OtherTCS in the same order as GetObjName and
        ' CurrObjOleDataType, so position 2 yields the salary value, the name "Salary" and the
        ' type Double.
        Select Case Pvt_Position
            Case 0
                CurrObjVal = PVT_SerialNo
            Case 1
                CurrObjVal = PVT_Accesseeid
            Case 2
                CurrObjVal = PVT_Salary
            Case 3
                CurrObjVal = PVT_TDS
            Case 4
                CurrObjVal = PVT_OtherTDS
            Case 5
                CurrObjVal = PVT_OtherTCS
            ' Any position outside 0 to 5 returns an empty String.
            Case Else
                CurrObjVal = ""
        End Select
    End Function

    Public Overrides Function GetObjName() As Object
        Select Case Pvt_Position
            Case 0
                GetObjName = "SerialNo"
            Case 1
                GetObjName = "Accesseeid"
            Case 2
                GetObjName = "Salary"
            Case 3
                GetObjName = "TDS"
            Case 4
                GetObjName = "OtherTDS"
            Case 5
                GetObjName = "OtherTCS"
            Case Else
                GetObjName = ""
        End Select
    End Function

    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Pvt_Position
            Case 0
                Return System.Data.OleDb.OleDbType.Double
            Case 1
                Return System.Data.OleDb.OleDbType.Double
            Case 2
                Return System.Data.OleDb.OleDbType.Double
            Case 3
                Return System.Data.OleDb.OleDbType.Double
            Case 4
                Return System.Data.OleDb.OleDbType.Double
            Case 5
                Return System.Data.OleDb.OleDbType.Double
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Must stay equal to the highest position handled plus one, here 6.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 6
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Each column is read in its own Try, so a missing column or failed conversion leaves only
    ''' that field at its previous value while the remaining columns are still read.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val parses the leading numeric part of the string and gives 0 when there is none, so
            ' "1500.50" becomes 1500.5, "12abc" becomes 12 and an empty string becomes 0.
            PVT_SerialNo = Val(mdl_Functions.NullCheckString(dr.Item("SerialNo")))
        Catch ex As Exception
        End Try

        Try
            PVT_Accesseeid = Val(mdl_Functions.NullCheckString(dr.Item("Accesseeid")))
        Catch ex As Exception
        End Try

        Try
            PVT_Salary = Val(mdl_Functions.NullCheckString(dr.Item("Salary")))
        Catch ex As Exception
        End Try

        Try
            PVT_TDS = Val(mdl_Functions.NullCheckString(dr.Item("TDS")))
        Catch ex As Exception
        End Try

        Try
            PVT_OtherTDS = Val(mdl_Functions.NullCheckString(dr.Item("OtherTDS")))
        Catch ex As Exception
        End Try

        Try
            PVT_OtherTCS = Val(mdl_Functions.NullCheckString(dr.Item("OtherTCS")))
        Catch ex As Exception
        End Try
    End Sub
End Class

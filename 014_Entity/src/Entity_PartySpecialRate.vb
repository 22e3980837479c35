''' <summary>
''' Holds one special-rate row for a party: an original rate and a special rate for a named section,
''' plus description and flag values. DataSetToEntity fills the nine private fields from a DataRow
''' by column name, and Value reads them back by a name matched without regard to case. CurrObjVal,
''' GetObjName and CurrObjOleDataType each answer for the field at the base class's Pvt_Position, so
''' a caller moving that position from 0 to 8 gets each field's value, column name and OleDb type
''' together. The base constructor call and FieldCount both carry the count of nine.
''' </summary>
<Serializable()> _
Public Class Entity_PartySpecialRate
    Inherits Entity_BaseClass
    ''' <summary>
    ''' Numeric fields start at 0.0 and text fields at an empty string, so a new object has no
    ''' Nothing strings until a setter or DataSetToEntity assigns one. The declaration order here is
    ''' the position order 0 to 8 used by the three position-based methods.
    ''' </summary>
    Private PVT_Slno As Double = 0.0
    Private PVT_PartyID As Double = 0.0
    Private PVT_SectionName As String = ""
    Private PVT_SectionDescription As String = ""
    Private PVT_OrigionalRate As Double = 0.0
    Private PVT_SpecialRate As Double = 0.0
    Private PVT_Description As String = ""
    Private PVT_Flag1_N As Double = 0.0
    Private PVT_Flag2_C As String = ""

    ''' <summary>
    ''' Used when the object is filled afterwards through DataSetToEntity or the setters. The 9
    ''' passed to the base class matches FieldCount and the nine positions.
    ''' </summary>
    Sub New()
        MyBase.New(9)

    End Sub

    Sub New(ByVal PMT_Slno As Double, _
            ByVal PMT_PartyID As Double, _
            ByVal PMT_SectionName As String, _
            ByVal PMT_SectionDescription As String, _
            ByVal PMT_OrigionalRate As Double, _
            ByVal PMT_SpecialRate As Double, _
            ByVal PMT_Description As String, _
            ByVal PMT_Flag1_N As Double, _
            ByVal PMT_Flag2_C As String)
        MyBase.New(9)

        PVT_Slno = PMT_Slno
        PVT_PartyID = PMT_PartyID
        PVT_SectionName = PMT_SectionName
        PVT_SectionDescription = PMT_SectionDescription
        PVT_OrigionalRate = PMT_OrigionalRate
        PVT_SpecialRate = PMT_SpecialRate
        PVT_Description = PMT_Description
        PVT_Flag1_N = PMT_Flag1_N
        PVT_Flag2_C = PMT_Flag2_C


    End Sub


    Public Property Slno() As Double
        Get
            Return PVT_Slno
        End Get
        Set(ByVal value As Double)
            PVT_Slno = value
        End Set
    End Property


    Public Property PartyID() As Double
        Get
            Return PVT_PartyID
        End Get
        Set(ByVal value As Double)
            PVT_PartyID = value
        End Set
    End Property


    Public Property SectionName() As String
        Get
            Return PVT_SectionName
        End Get
        Set(ByVal value As String)
            PVT_SectionName = value
        End Set
    End Property


    Public Property SectionDescription() As String
        Get
            Return PVT_SectionDescription
        End Get
        Set(ByVal value As String)
            PVT_SectionDescription = value
        End Set
    End Property


    Public Property OrigionalRate() As Double
        Get
            Return PVT_OrigionalRate
        End Get
        Set(ByVal value As Double)
            PVT_OrigionalRate = value
        End Set
    End Property


    Public Property SpecialRate() As Double
        Get
            Return PVT_SpecialRate
        End Get
        Set(ByVal value As Double)
            PVT_SpecialRate = value
        End Set
    End Property


    Public Property Description() As String
        Get
            Return PVT_Description
        End Get
        Set(ByVal value As String)
            PVT_Description = value
        End Set
    End Property


    Public Property Flag1_N() As Double
        Get
            Return PVT_Flag1_N
        End Get
        Set(ByVal value As Double)
            PVT_Flag1_N = value
        End Set
    End Property


    Public Property Flag2_C() As String
        Get
            Return PVT_Flag2_C
        End Get
        Set(ByVal value As String)
            PVT_Flag2_C = value
        End Set
    End Property


    ''' <summary>
    ''' The name is upper-cased before matching, so "partyid" and "PartyID" both return PVT_PartyID.
    ''' The result is an Object, so numbers come back boxed as Double. A name that matches nothing
    ''' returns an empty string rather than raising, so an unknown name looks like an empty text
    ''' field. A Nothing name raises on ToUpper.
    ''' </summary>
    Public Overloads Function Value(ByVal FieldName As String)
        Select Case FieldName.ToUpper()
            Case "SLNO"
                Return Me.PVT_Slno
            Case "PARTYID"
                Return Me.PVT_PartyID
            Case "SECTIONNAME"
                Return Me.PVT_SectionName
            Case "SECTIONDESCRIPTION"
                Return Me.PVT_SectionDescription
            Case "ORIGIONALRATE"
                Return Me.PVT_OrigionalRate
            Case "SPECIALRATE"
                Return Me.PVT_SpecialRate
            Case "DESCRIPTION"
                Return Me.PVT_Description
            Case "FLAG1_N"
                Return Me.PVT_Flag1_N
            Case "FLAG2_C"
                Return Me.PVT_Flag2_C

            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Position 5, for example, returns PVT_SpecialRate, and positions outside 0 to 8 return an
    ''' empty string. A new field must take the same number here, in GetObjName and in
    ''' CurrObjOleDataType, and must also be counted in FieldCount and the base constructor call.
    ''' </summary>
    Public Overrides Function CurrObjVal()
        Select Case Me.Pvt_Position
            Case 0
                Return Me.PVT_Slno
            Case 1
                Return Me.PVT_PartyID
            Case 2
                Return Me.PVT_SectionName
            Case 3
                Return Me.PVT_SectionDescription
            Case 4
                Return Me.PVT_OrigionalRate
            Case 5
                Return Me.PVT_SpecialRate
            Case 6
                Return Me.PVT_Description
            Case 7
                Return Me.PVT_Flag1_N
            Case 8
                Return Me.PVT_Flag2_C

            Case Else
                Return ""
        End Select
    End Function


    ''' <summary>
    ''' Each name is spelled exactly as DataSetToEntity reads the column. A column found through
    ''' this method therefore loads back into the same field.
    ''' </summary>
    Public Overrides Function GetObjName()
        Select Case Me.Pvt_Position
            Case 0
                Return "Slno"
            Case 1
                Return "PartyID"
            Case 2
                Return "SectionName"
            Case 3
                Return "SectionDescription"
            Case 4
                Return "OrigionalRate"
            Case 5
                Return "SpecialRate"
            Case 6
                Return "Description"
            Case 7
                Return "Flag1_N"
            Case 8
                Return "Flag2_C"

            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Double fields map to OleDbType.Double and String fields to VarChar, position by position.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        Select Case Me.Pvt_Position
            Case 0
                Return System.Data.OleDb.OleDbType.Double
            Case 1
                Return System.Data.OleDb.OleDbType.Double
            Case 2
                Return System.Data.OleDb.OleDbType.VarChar
            Case 3
                Return System.Data.OleDb.OleDbType.VarChar
            Case 4
                Return System.Data.OleDb.OleDbType.Double
            Case 5
                Return System.Data.OleDb.OleDbType.Double
            Case 6
                Return System.Data.OleDb.OleDbType.VarChar
            Case 7
                Return System.Data.OleDb.OleDbType.Double
            Case 8
                Return System.Data.OleDb.OleDbType.VarChar
            Case Else
                Return ""
        End Select

    End Function
    ''' <summary>
    ''' Returns 9, the number of positions handled by the Select Case blocks.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            Return 9
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Each column has its own Try block. A missing column or failed conversion leaves only that
    ''' field at its earlier value, and the rest still load.
    ''' </summary>
    Public Overloads Sub DataSetToEntity(ByVal dr As DataRow)
        Try
            ' Val reads the leading number in the text, so "12.5" gives 12.5 and text with no
            ' leading digits gives 0.
            Me.PVT_Slno = Val(NullCheckString(dr("Slno")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_PartyID = Val(NullCheckString(dr("PartyID")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_SectionName = NullCheckString(dr("SectionName"))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_SectionDescription = NullCheckString(dr("SectionDescription"))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_OrigionalRate = Val(NullCheckString(dr("OrigionalRate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_SpecialRate = Val(NullCheckString(dr("SpecialRate")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_Description = NullCheckString(dr("Description"))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_Flag1_N = Val(NullCheckString(dr("Flag1_N")))
        Catch ex As Exception
        End Try
        Try
            Me.PVT_Flag2_C = NullCheckString(dr("Flag2_C"))
        Catch ex As Exception
        End Try

    End Sub

End Class

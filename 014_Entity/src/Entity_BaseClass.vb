Imports System.Data.OleDb

''' <summary>
''' Cursor over TotItem items; position -1 means before the first item.
''' </summary>
<Serializable()> Public Class Entity_BaseClass
    Implements ICloneable

    Private Pvt_TotItem As Integer
    Protected Pvt_Position As Integer

#Region "Standard Interface"

    'Create a shallow copy member of the current object
    Public Function Clone() As Object Implements ICloneable.Clone
        Clone = Me.MemberwiseClone()
    End Function

    'Initialize Private Member
    'TotItem:   Total Item of Current Query
    Public Sub New(ByVal TotItem As Integer)
        Pvt_TotItem = TotItem
        Pvt_Position = -1
    End Sub

    'Set Current Position to BOF
    Public Sub ResetPos()
        Pvt_Position = -1
    End Sub

    'Set Current Position to 1st Item
    Public Function InitPos() As Boolean
        Dim TmpRet As Boolean = True

        ' With zero items the position is left unchanged and False is returned.
        If Pvt_TotItem = 0 Then TmpRet = False Else Pvt_Position = 0

        InitPos = TmpRet
    End Function

    'Set Move To Next Position
    Public Function MoveNext() As Boolean
        Dim TmpRet As Boolean = True

        Pvt_Position = Pvt_Position + 1
        ' Advances even past the end, so after ResetPos the first call lands on item 0.
        If Pvt_Position >= Pvt_TotItem Then TmpRet = False

        MoveNext = TmpRet
    End Function

    'Get Current Object Value, Overridable per Object
    Public Overridable Function CurrObjVal() As Object
        ' Returns Nothing here, and 0 for the type functions, unless a subclass overrides.
        Exit Function
    End Function

    'Get Current Object SQL Data Type, Overridable per Object
    Public Overridable Function CurrObjOleDataType() As OleDbType
        Exit Function
    End Function
    'Get Current Object SQL Data Type, Overridable per Object
    Public Overridable Function CurrObjMySQLDataType() As MySql.Data.MySqlClient.MySqlDbType
        Exit Function
    End Function

    'Get Current Object Name, Overridable per Object
    Public Overridable Function GetObjName() As Object
        Exit Function
    End Function

    'Check if current position is First Item
    Public Function IsFirstItem() As Boolean
        Dim tmpRet As Boolean = False

        If Pvt_Position = 0 Then tmpRet = True

        IsFirstItem = tmpRet
    End Function

    Public Function IsLastItem() As Boolean
        Dim tmpRet As Boolean = False

        ' True with zero items while still at -1.
        If Pvt_Position + 1 = Pvt_TotItem Then tmpRet = True

        IsLastItem = tmpRet
    End Function

#End Region
    Public Function GetNumberDate(ByVal Number_To_Date As Integer) As Date
        'expected integer yyyymmdd
        If Val(CStr(Number_To_Date)) <> 0 Then
            ' Year comes from the first four digits, month and day from the last four; fewer
            ' digits misparse and invalid parts throw.
            Return New Date(CInt(Val(Left(CStr(Number_To_Date), 4))), CInt(Val(Left(Right(CStr(Number_To_Date), 4), 2))), CInt(Val(Right(Right(CStr(Number_To_Date), 4), 2))))
        Else
            ' Zero returns FromOADate(1) rather than a parsed date.
            Return Date.FromOADate(1)
        End If
    End Function

End Class

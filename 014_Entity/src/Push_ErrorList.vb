''' <summary>
''' Holds one push error entry (DocumentNo, FYear, ErrorMessage, ID) whose fields have no
''' initializers, so its strings start as Nothing.
''' </summary>
Public Class Push_ErrorList
#Region "Variables"
    Private PVT_DocumentNo As String
    Private PVT_FYear As Integer
    Private PVT_ErrorMessage As String
    Private PVT_ID As Double
#End Region
#Region "Source Library"


    ''' <summary>
    ''' FYear exposes an Integer field as String, so assigned text is converted to a number;
    ''' non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Property FYear() As String
        Get
            Return PVT_FYear
        End Get
        Set(ByVal Value As String)
            PVT_FYear = Value
        End Set
    End Property
    Public Property DocumentNo() As String
        Get
            Return PVT_DocumentNo
        End Get
        Set(ByVal Value As String)
            PVT_DocumentNo = Value
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return PVT_ErrorMessage
        End Get
        Set(ByVal Value As String)
            PVT_ErrorMessage = Value
        End Set
    End Property
    Public Property ID() As Double
        Get
            Return PVT_ID
        End Get
        Set(ByVal Value As Double)
            PVT_ID = Value
        End Set
    End Property
#End Region
End Class

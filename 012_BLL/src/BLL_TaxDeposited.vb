''' <summary>
''' Forwards tax-deposit rows to the remote insert, with no retry loop, so exceptions reach the
''' caller.
''' </summary>
Public Class BLL_TaxDeposited
    Public Sub New()

    End Sub

    Function InsertData(ByVal AL As ArrayList, ByVal FYear As Int32, ByVal Database As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.InsertData(AL, FYear, Database)
    End Function
End Class

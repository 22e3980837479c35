' Wraps a Hashtable as a string-keyed store of text values. AddItem throws on a duplicate key,
' while setValue replaces. Find and getValue scan every entry, and a missing key gives "" from
' getValue.
Namespace RemoteClass
Public Class DataBundle

    Dim pvt_HT As New Hashtable

    Public Sub AddItem(ByVal Key As String, ByVal KeyValue As String)
        pvt_HT.Add(Key, KeyValue)
    End Sub

    Public Sub RemoveItem(ByVal Key As String)
        pvt_HT.Remove(Key)
    End Sub

    Public Function Find(ByVal Key As String) As Boolean
        Dim degs As IDictionaryEnumerator
        degs = pvt_HT.GetEnumerator()
        While degs.MoveNext = True
            If (degs.Key = Key) Then
                Return True
            End If
        End While
        Return False
    End Function

    Public Function getValue(ByVal Key As String) As Object
        Dim degs As IDictionaryEnumerator
        degs = pvt_HT.GetEnumerator()
        While degs.MoveNext = True
            If (degs.Key = Key) Then
                Return CStr(degs.Value)
            End If
        End While
        Return ""
    End Function

    Public Sub setValue(ByVal Key As String, ByVal Value As String)
        ' Hashtable.Remove ignores a missing key, so this works for new and existing keys alike.
        pvt_HT.Remove(Key)
        pvt_HT.Add(Key, Value)
    End Sub

End Class

End Namespace

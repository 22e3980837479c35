' Holds the party special-rate records for one financial year in an ArrayList, with a public
' current-record field and a cursor, between the UI and BLL_PartySpecialRate. getData loads the
' year's rows and shows the first one. Callers move with the Init, MoveNext, MovePrevious,
' MoveAbsolute and MoveLast methods, edit Data_PartySpecialRate, append with addPartySpecialRate
' and drop the cursor's row with RemovePartySpecialRate. Insert and Update each pass the whole
' list to the BLL and return its Boolean result. Of these, getData, Init, MoveNext and
' MovePrevious change the cursor; MoveAbsolute and MoveLast change only the current record.
Imports Entity
Imports BLL
Public Class CTRL_PartySpecialRate

    Private bll_PartySpecialRate As BLL.BLL_PartySpecialRate
    Private alist_PartySpecialRate As ArrayList
    Public Data_PartySpecialRate As Entity.Entity_PartySpecialRate
    ''' <summary>
    ''' Index used by MoveNext, MovePrevious and RemovePartySpecialRate; it stays whole and is
    ''' converted with CInt for ArrayList indexing.
    ''' </summary>
    Private row_PartySpecialRate As Double
    Public Sub New()
        bll_PartySpecialRate = New BLL.BLL_PartySpecialRate
        alist_PartySpecialRate = New ArrayList
        Data_PartySpecialRate = New Entity.Entity_PartySpecialRate
    End Sub
    ''' <summary>
    ''' Loads by FYear only. On an empty result Data_PartySpecialRate gets a new, empty object.
    ''' </summary>
    Public Sub getData(ByVal FYear As Integer, ByVal DatabaseName As String)
        row_PartySpecialRate = 0
        bll_PartySpecialRate.getData(FYear, alist_PartySpecialRate, DatabaseName)

        Try
            Data_PartySpecialRate = alist_PartySpecialRate(CInt(row_PartySpecialRate))
        Catch ex As Exception
            Data_PartySpecialRate = New Entity.Entity_PartySpecialRate
        End Try
    End Sub
    Public Function Insert(ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim objbll_PartySpecialRate As New BLL.BLL_PartySpecialRate
        Return objbll_PartySpecialRate.Insert(FYear, alist_PartySpecialRate, DatabaseName)
    End Function
    Public Function Update(ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Dim objbll_PartySpecialRate As New BLL.BLL_PartySpecialRate
        Return objbll_PartySpecialRate.Update(FYear, alist_PartySpecialRate, DatabaseName)
    End Function
    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
        Dim objbll_PartySpecialRate As New BLL.BLL_PartySpecialRate
    End Sub
    Public Function CountPartySpecialRate() As Double
        Try
            Return alist_PartySpecialRate.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function RemovePartySpecialRate() As Boolean
        Try
            ' Removes at the cursor, not at a record reached by MoveAbsolute or MoveLast; later
            ' items shift down by one, and Data_PartySpecialRate still refers to the removed
            ' object.
            alist_PartySpecialRate.RemoveAt(CInt(row_PartySpecialRate))
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function MoveNextPartySpecialRate() As Boolean
        Try
            ' The cursor advances before the read, so past the end this returns False with the
            ' cursor one beyond the last index, and a single MovePrevious from there lands on the
            ' last record again.
            row_PartySpecialRate += 1
            Data_PartySpecialRate = alist_PartySpecialRate(CInt(row_PartySpecialRate))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MovePreviousPartySpecialRate() As Boolean
        Try
            row_PartySpecialRate -= 1
            ' The cursor is clamped at zero, so at the first record MovePrevious reloads index 0
            ' and still returns True on a non-empty list.
            If row_PartySpecialRate < 0 Then row_PartySpecialRate = 0
            Data_PartySpecialRate = alist_PartySpecialRate(CInt(row_PartySpecialRate))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub addPartySpecialRate()
        ' The list keeps this same object reference and the field gets a fresh instance, so edits
        ' made after the add go into a new record; the cursor is unchanged.
        alist_PartySpecialRate.Add(Data_PartySpecialRate)
        Data_PartySpecialRate = New Entity.Entity_PartySpecialRate
    End Sub
    Public Function MoveAbsolutePartySpecialRate(ByVal row As Double) As Boolean
        Try
            ' CInt rounds halves to even, so row 2.5 reads index 2 and row 3.5 reads index 4;
            ' row_PartySpecialRate is not updated, so the next MoveNext continues from the old
            ' cursor.
            Data_PartySpecialRate = alist_PartySpecialRate(CInt(row))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveLastPartySpecialRate() As Boolean
        Try
            ' On an empty list Count - 1 is -1, the read throws, and False is returned with
            ' Data_PartySpecialRate unchanged.
            Data_PartySpecialRate = alist_PartySpecialRate(alist_PartySpecialRate.Count - 1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function InitPartySpecialRate() As Boolean
        Try
            row_PartySpecialRate = 0
            Try
                Data_PartySpecialRate = alist_PartySpecialRate(CInt(row_PartySpecialRate))
            Catch ex As Exception
            End Try
            ' Returns True even on an empty list, leaving Data_PartySpecialRate as it was.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

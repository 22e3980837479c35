' The helpers that the row classes call, as 007_DALC's mdl_Functions holds them (007 references
' this library, so its Friend module cannot serve here). NullCheckString also passes a Date on as
' its text, which the date fields' assignments convert back. NullCheckDate serves the date fields.
Module mdl_Functions
    ' On MySQL 007 stores a date as the number yyyyMMdd (GetDateNumber): such a number is passed on
    ' as its date's text. Anything else is passed on as NullCheckString gives it.
    Public Function NullCheckDate(ByVal NewVal As Object) As String
        Dim NumberDate As Date
        If Not TypeOf NewVal Is String AndAlso Date.TryParseExact(Trim(NullCheckString(NewVal)), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, NumberDate) Then
            Return NullCheckString(NumberDate)
        End If
        Return NullCheckString(NewVal)
    End Function
    Public Function NullCheckString(ByVal NewVal As Object) As String
        If Microsoft.VisualBasic.IsDBNull(NewVal) Then
            Return " "
        ElseIf TypeOf NewVal Is String Then
            Return CStr(NewVal)
        ElseIf TypeOf NewVal Is Boolean Then
            If NewVal = True Then
                Return "1"
            Else
                Return "0"
            End If
        ElseIf TypeOf NewVal Is Integer Or TypeOf NewVal Is Decimal Or TypeOf NewVal Is Long Or TypeOf NewVal Is Double Or TypeOf NewVal Is [Single] Or TypeOf NewVal Is Int64 Or TypeOf NewVal Is Int32 Or TypeOf NewVal Is Int16 Or TypeOf NewVal Is [SByte] Then
            Return Str(NewVal)
        ElseIf TypeOf NewVal Is Date Then
            Return CStr(NewVal)
        End If
    End Function
    Public Function AssignXmlSpChar(ByVal StrValue As String) As String
        StrValue = StrValue.Replace("&", "&amp;")
        StrValue = StrValue.Replace("<", "&lt;")
        StrValue = StrValue.Replace(">", "&gt;")
        StrValue = StrValue.Replace("'", "&apos;")
        StrValue = StrValue.Replace("""", "&quot;")
        Return StrValue
    End Function
End Module

' Maps a field name string to the value held in one of this object's private fields, so callers
' can read any column by name instead of through a typed member. Value uppercases the name and
' walks a single Select Case of 157 fixed keys: an employee id, seventeen numbered row groups of
' nine keys each, and three trailing keys. It only reads fields and never assigns them, so no call
' order is needed, and any name it does not recognise falls through to an empty string.
Partial Public Class ArrearRebate
    Inherits Entity_BaseClass

    ''' <summary>
    ''' The result comes purely from matching the name against string literals, with no reflection
    ''' or dictionary. Every readable field therefore needs its own Case here. A field added
    ''' elsewhere in the partial class stays invisible to this lookup until a Case is written for
    ''' it. The return type is Object, so callers must convert the result to the field's own type.
    ''' </summary>
    Public Function Value(FieldName As String) As Object
        ' Uppercasing makes the lookup case-insensitive: "r3prevyear2nd" becomes "R3PREVYEAR2ND"
        ' and returns PVT_R3PrevYear2nd, so every Case literal must be written in uppercase or it
        ' can never match. ToUpper follows the current culture's casing rules. Calling it on a
        ' Nothing name raises NullReferenceException before any Case is tried. Surrounding spaces
        ' are not trimmed, so " EMPID" falls to Case Else.
        Select Case FieldName.ToUpper
            ' Cases are tested top to bottom and the first equal string returns at once. Keys are
            ' whole-string matches, so no partial or prefix name is accepted.
            Case "EMPID" : Return PVT_EmpId
            ' Keys for the numbered groups are "R", the group number and a column suffix. Each
            ' group from R1 to R17 carries the same nine suffixes in the same order:
            ' TAXDESCRIPTION, CURRENTYEAR, PREVYEAR1ST to PREVYEAR5TH, TOTAL and REBATE.
            Case "R1TAXDESCRIPTION" : Return PVT_R1TaxDescription
            Case "R1CURRENTYEAR" : Return PVT_R1CurrentYear
            Case "R1PREVYEAR1ST" : Return PVT_R1PrevYear1st
            Case "R1PREVYEAR2ND" : Return PVT_R1PrevYear2nd
            Case "R1PREVYEAR3RD" : Return PVT_R1PrevYear3rd
            Case "R1PREVYEAR4TH" : Return PVT_R1PrevYear4th
            Case "R1PREVYEAR5TH" : Return PVT_R1PrevYear5th
            ' Returns the stored field as it is; Value computes nothing, so this result does not
            ' depend on the other R1 fields.
            Case "R1TOTAL" : Return PVT_R1Total
            Case "R1REBATE" : Return PVT_R1Rebate
            Case "R2TAXDESCRIPTION" : Return PVT_R2TaxDescription
            Case "R2CURRENTYEAR" : Return PVT_R2CurrentYear
            Case "R2PREVYEAR1ST" : Return PVT_R2PrevYear1st
            Case "R2PREVYEAR2ND" : Return PVT_R2PrevYear2nd
            Case "R2PREVYEAR3RD" : Return PVT_R2PrevYear3rd
            Case "R2PREVYEAR4TH" : Return PVT_R2PrevYear4th
            Case "R2PREVYEAR5TH" : Return PVT_R2PrevYear5th
            Case "R2TOTAL" : Return PVT_R2Total
            Case "R2REBATE" : Return PVT_R2Rebate
            Case "R3TAXDESCRIPTION" : Return PVT_R3TaxDescription
            Case "R3CURRENTYEAR" : Return PVT_R3CurrentYear
            Case "R3PREVYEAR1ST" : Return PVT_R3PrevYear1st
            Case "R3PREVYEAR2ND" : Return PVT_R3PrevYear2nd
            Case "R3PREVYEAR3RD" : Return PVT_R3PrevYear3rd
            Case "R3PREVYEAR4TH" : Return PVT_R3PrevYear4th
            Case "R3PREVYEAR5TH" : Return PVT_R3PrevYear5th
            Case "R3TOTAL" : Return PVT_R3Total
            Case "R3REBATE" : Return PVT_R3Rebate
            Case "R4TAXDESCRIPTION" : Return PVT_R4TaxDescription
            Case "R4CURRENTYEAR" : Return PVT_R4CurrentYear
            Case "R4PREVYEAR1ST" : Return PVT_R4PrevYear1st
            Case "R4PREVYEAR2ND" : Return PVT_R4PrevYear2nd
            Case "R4PREVYEAR3RD" : Return PVT_R4PrevYear3rd
            Case "R4PREVYEAR4TH" : Return PVT_R4PrevYear4th
            Case "R4PREVYEAR5TH" : Return PVT_R4PrevYear5th
            Case "R4TOTAL" : Return PVT_R4Total
            Case "R4REBATE" : Return PVT_R4Rebate
            Case "R5TAXDESCRIPTION" : Return PVT_R5TaxDescription
            Case "R5CURRENTYEAR" : Return PVT_R5CurrentYear
            Case "R5PREVYEAR1ST" : Return PVT_R5PrevYear1st
            Case "R5PREVYEAR2ND" : Return PVT_R5PrevYear2nd
            Case "R5PREVYEAR3RD" : Return PVT_R5PrevYear3rd
            Case "R5PREVYEAR4TH" : Return PVT_R5PrevYear4th
            Case "R5PREVYEAR5TH" : Return PVT_R5PrevYear5th
            Case "R5TOTAL" : Return PVT_R5Total
            Case "R5REBATE" : Return PVT_R5Rebate
            Case "R6TAXDESCRIPTION" : Return PVT_R6TaxDescription
            Case "R6CURRENTYEAR" : Return PVT_R6CurrentYear
            Case "R6PREVYEAR1ST" : Return PVT_R6PrevYear1st
            Case "R6PREVYEAR2ND" : Return PVT_R6PrevYear2nd
            Case "R6PREVYEAR3RD" : Return PVT_R6PrevYear3rd
            Case "R6PREVYEAR4TH" : Return PVT_R6PrevYear4th
            Case "R6PREVYEAR5TH" : Return PVT_R6PrevYear5th
            Case "R6TOTAL" : Return PVT_R6Total
            Case "R6REBATE" : Return PVT_R6Rebate
            Case "R7TAXDESCRIPTION" : Return PVT_R7TaxDescription
            Case "R7CURRENTYEAR" : Return PVT_R7CurrentYear
            Case "R7PREVYEAR1ST" : Return PVT_R7PrevYear1st
            Case "R7PREVYEAR2ND" : Return PVT_R7PrevYear2nd
            Case "R7PREVYEAR3RD" : Return PVT_R7PrevYear3rd
            Case "R7PREVYEAR4TH" : Return PVT_R7PrevYear4th
            Case "R7PREVYEAR5TH" : Return PVT_R7PrevYear5th
            Case "R7TOTAL" : Return PVT_R7Total
            Case "R7REBATE" : Return PVT_R7Rebate
            Case "R8TAXDESCRIPTION" : Return PVT_R8TaxDescription
            Case "R8CURRENTYEAR" : Return PVT_R8CurrentYear
            Case "R8PREVYEAR1ST" : Return PVT_R8PrevYear1st
            Case "R8PREVYEAR2ND" : Return PVT_R8PrevYear2nd
            Case "R8PREVYEAR3RD" : Return PVT_R8PrevYear3rd
            Case "R8PREVYEAR4TH" : Return PVT_R8PrevYear4th
            Case "R8PREVYEAR5TH" : Return PVT_R8PrevYear5th
            Case "R8TOTAL" : Return PVT_R8Total
            Case "R8REBATE" : Return PVT_R8Rebate
            Case "R9TAXDESCRIPTION" : Return PVT_R9TaxDescription
            Case "R9CURRENTYEAR" : Return PVT_R9CurrentYear
            Case "R9PREVYEAR1ST" : Return PVT_R9PrevYear1st
            Case "R9PREVYEAR2ND" : Return PVT_R9PrevYear2nd
            Case "R9PREVYEAR3RD" : Return PVT_R9PrevYear3rd
            Case "R9PREVYEAR4TH" : Return PVT_R9PrevYear4th
            Case "R9PREVYEAR5TH" : Return PVT_R9PrevYear5th
            Case "R9TOTAL" : Return PVT_R9Total
            Case "R9REBATE" : Return PVT_R9Rebate
            ' Two-digit groups need no special ordering: "R10TOTAL" is compared as a whole string,
            ' so the earlier "R1TOTAL" case cannot catch it.
            Case "R10TAXDESCRIPTION" : Return PVT_R10TaxDescription
            Case "R10CURRENTYEAR" : Return PVT_R10CurrentYear
            Case "R10PREVYEAR1ST" : Return PVT_R10PrevYear1st
            Case "R10PREVYEAR2ND" : Return PVT_R10PrevYear2nd
            Case "R10PREVYEAR3RD" : Return PVT_R10PrevYear3rd
            Case "R10PREVYEAR4TH" : Return PVT_R10PrevYear4th
            Case "R10PREVYEAR5TH" : Return PVT_R10PrevYear5th
            Case "R10TOTAL" : Return PVT_R10Total
            Case "R10REBATE" : Return PVT_R10Rebate
            Case "R11TAXDESCRIPTION" : Return PVT_R11TaxDescription
            Case "R11CURRENTYEAR" : Return PVT_R11CurrentYear
            Case "R11PREVYEAR1ST" : Return PVT_R11PrevYear1st
            Case "R11PREVYEAR2ND" : Return PVT_R11PrevYear2nd
            Case "R11PREVYEAR3RD" : Return PVT_R11PrevYear3rd
            Case "R11PREVYEAR4TH" : Return PVT_R11PrevYear4th
            Case "R11PREVYEAR5TH" : Return PVT_R11PrevYear5th
            Case "R11TOTAL" : Return PVT_R11Total
            Case "R11REBATE" : Return PVT_R11Rebate
            Case "R12TAXDESCRIPTION" : Return PVT_R12TaxDescription
            Case "R12CURRENTYEAR" : Return PVT_R12CurrentYear
            Case "R12PREVYEAR1ST" : Return PVT_R12PrevYear1st
            Case "R12PREVYEAR2ND" : Return PVT_R12PrevYear2nd
            Case "R12PREVYEAR3RD" : Return PVT_R12PrevYear3rd
            Case "R12PREVYEAR4TH" : Return PVT_R12PrevYear4th
            Case "R12PREVYEAR5TH" : Return PVT_R12PrevYear5th
            Case "R12TOTAL" : Return PVT_R12Total
            Case "R12REBATE" : Return PVT_R12Rebate
            Case "R13TAXDESCRIPTION" : Return PVT_R13TaxDescription
            Case "R13CURRENTYEAR" : Return PVT_R13CurrentYear
            Case "R13PREVYEAR1ST" : Return PVT_R13PrevYear1st
            Case "R13PREVYEAR2ND" : Return PVT_R13PrevYear2nd
            Case "R13PREVYEAR3RD" : Return PVT_R13PrevYear3rd
            Case "R13PREVYEAR4TH" : Return PVT_R13PrevYear4th
            Case "R13PREVYEAR5TH" : Return PVT_R13PrevYear5th
            Case "R13TOTAL" : Return PVT_R13Total
            Case "R13REBATE" : Return PVT_R13Rebate
            Case "R14TAXDESCRIPTION" : Return PVT_R14TaxDescription
            Case "R14CURRENTYEAR" : Return PVT_R14CurrentYear
            Case "R14PREVYEAR1ST" : Return PVT_R14PrevYear1st
            Case "R14PREVYEAR2ND" : Return PVT_R14PrevYear2nd
            Case "R14PREVYEAR3RD" : Return PVT_R14PrevYear3rd
            Case "R14PREVYEAR4TH" : Return PVT_R14PrevYear4th
            Case "R14PREVYEAR5TH" : Return PVT_R14PrevYear5th
            Case "R14TOTAL" : Return PVT_R14Total
            Case "R14REBATE" : Return PVT_R14Rebate
            Case "R15TAXDESCRIPTION" : Return PVT_R15TaxDescription
            Case "R15CURRENTYEAR" : Return PVT_R15CurrentYear
            Case "R15PREVYEAR1ST" : Return PVT_R15PrevYear1st
            Case "R15PREVYEAR2ND" : Return PVT_R15PrevYear2nd
            Case "R15PREVYEAR3RD" : Return PVT_R15PrevYear3rd
            Case "R15PREVYEAR4TH" : Return PVT_R15PrevYear4th
            Case "R15PREVYEAR5TH" : Return PVT_R15PrevYear5th
            Case "R15TOTAL" : Return PVT_R15Total
            Case "R15REBATE" : Return PVT_R15Rebate
            Case "R16TAXDESCRIPTION" : Return PVT_R16TaxDescription
            Case "R16CURRENTYEAR" : Return PVT_R16CurrentYear
            Case "R16PREVYEAR1ST" : Return PVT_R16PrevYear1st
            Case "R16PREVYEAR2ND" : Return PVT_R16PrevYear2nd
            Case "R16PREVYEAR3RD" : Return PVT_R16PrevYear3rd
            Case "R16PREVYEAR4TH" : Return PVT_R16PrevYear4th
            Case "R16PREVYEAR5TH" : Return PVT_R16PrevYear5th
            Case "R16TOTAL" : Return PVT_R16Total
            Case "R16REBATE" : Return PVT_R16Rebate
            ' R17 is the last group. A name such as "R18TOTAL" has no Case and yields an empty
            ' string, so adding a group means adding all nine of its keys here as well.
            Case "R17TAXDESCRIPTION" : Return PVT_R17TaxDescription
            Case "R17CURRENTYEAR" : Return PVT_R17CurrentYear
            Case "R17PREVYEAR1ST" : Return PVT_R17PrevYear1st
            Case "R17PREVYEAR2ND" : Return PVT_R17PrevYear2nd
            Case "R17PREVYEAR3RD" : Return PVT_R17PrevYear3rd
            Case "R17PREVYEAR4TH" : Return PVT_R17PrevYear4th
            Case "R17PREVYEAR5TH" : Return PVT_R17PrevYear5th
            Case "R17TOTAL" : Return PVT_R17Total
            Case "R17REBATE" : Return PVT_R17Rebate
            ' The trailing keys sit outside the numbered pattern. Their field names differ in
            ' casing from one another, which does not matter because only the uppercased literal
            ' is compared against the name.
            Case "GENDER" : Return PVT_GENDER
            Case "OTHER1" : Return PVT_Other1
            Case "OTHER2" : Return PVT_OTHER2
            ' Any unmatched name returns an empty string instead of Nothing or an exception, so a
            ' misspelt key goes unnoticed here. Callers that must detect a bad name have to check
            ' the key themselves before calling.
            Case Else : Return ""
        End Select
    End Function

End Class

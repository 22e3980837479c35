' Copies one database row into this entity's private fields, for one employee identifier and
' seventeen numbered groups R1 to R17 followed by three trailing text columns. Each of the
' seventeen groups reads the same nine columns in the same order: a tax description, a
' current-year amount, five previous-year amounts, a total and a rebate. Text columns pass through
' mdl_Functions.NullCheckString only, while numeric columns are also run through Val. Every field
' is read inside its own Try block, so a failed read leaves that one field at its earlier value
' and the next field is still read. The values are copied as they are stored; no total or rebate
' is worked out here.
Partial Public Class ArrearRebate
    Inherits Entity_BaseClass

    ''' <summary>
    ''' The row is read only by column name, so the column order in the source table does not
    ''' matter, but every name must be present for the matching field to be filled. If dr is
    ''' Nothing, every indexer call throws and is caught, so the method returns with no field
    ''' changed. When the same instance is filled again from a second row, any column that fails to
    ''' read keeps the value from the first row.
    ''' </summary>
    Public Sub DataSetToEntity(ByVal dr As DataRow)


        Try
            ' Val reads leading numeric characters and stops at the first one it cannot use. For
            ' example, "00123" gives 123, " 45 " gives 45, "7A" gives 7, and an empty string or
            ' "abc" gives 0, so an unreadable identifier becomes 0 rather than raising an error.
            PVT_EmpId = Val(mdl_Functions.NullCheckString(dr("EmpId")))

        Catch fe As Exception
        End Try
        Try
            ' Descriptions skip Val, so text such as "Sec 10(5)" is kept whole. Passing it through
            ' Val would turn it into 0, because Val stops at the first letter.
            PVT_R1TaxDescription = mdl_Functions.NullCheckString(dr("R1TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            ' Val treats a comma as the end of the number, so "1,250.50" gives 1 and "1250.50"
            ' gives 1250.5. Amounts therefore need to reach this method without thousands
            ' separators to be read in full.
            PVT_R1CurrentYear = Val(mdl_Functions.NullCheckString(dr("R1CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            ' The five previous-year columns are read in order from 1st to 5th. Each read is
            ' independent of the others, so a missing R1PrevYear3rd leaves only that one field at
            ' its old value.
            PVT_R1PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R1PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R1PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R1PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R1PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R1PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R1PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R1PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R1PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R1PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            ' The total is copied from its own column and is not worked out from the current-year
            ' and previous-year fields above. A row whose stored total disagrees with its parts is
            ' kept as it is.
            PVT_R1Total = Val(mdl_Functions.NullCheckString(dr("R1Total")))

        Catch fe As Exception
        End Try
        Try
            ' The rebate is also read as stored. A negative stored value such as "-300" comes
            ' through Val as -300, because Val accepts a leading sign.
            PVT_R1Rebate = Val(mdl_Functions.NullCheckString(dr("R1Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R2 begins here and repeats the nine R1 columns in the same order, with the
            ' same split: only the description skips Val.
            PVT_R2TaxDescription = mdl_Functions.NullCheckString(dr("R2TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            ' Val also skips embedded blanks, so "12 500" gives 12500. Spacing inside a stored
            ' amount therefore does not cut the number short the way a comma does.
            PVT_R2CurrentYear = Val(mdl_Functions.NullCheckString(dr("R2CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R2PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R2PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R2PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R2PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R2PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R2Total = Val(mdl_Functions.NullCheckString(dr("R2Total")))

        Catch fe As Exception
        End Try
        Try
            ' The last field of group R2. A failed read here, for example a missing R2Rebate
            ' column, is caught like the rest, and reading moves on to group R3.
            PVT_R2Rebate = Val(mdl_Functions.NullCheckString(dr("R2Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R3 starts here, following the same nine-column pattern.
            PVT_R3TaxDescription = mdl_Functions.NullCheckString(dr("R3TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R3CurrentYear = Val(mdl_Functions.NullCheckString(dr("R3CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R3PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R3PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R3PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R3PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R3PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R3Total = Val(mdl_Functions.NullCheckString(dr("R3Total")))

        Catch fe As Exception
        End Try
        Try
            ' Val accepts "&H" and "&O" prefixes, so a stored "&H10" would give 16 rather than 0.
            ' The rebate columns are read with the same Val rule as the other numeric columns.
            PVT_R3Rebate = Val(mdl_Functions.NullCheckString(dr("R3Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R4 starts here. Each group reads all nine of its columns, whether or not the
            ' row holds a real entry for it.
            PVT_R4TaxDescription = mdl_Functions.NullCheckString(dr("R4TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R4CurrentYear = Val(mdl_Functions.NullCheckString(dr("R4CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R4PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R4PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R4PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R4PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R4PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            ' As in R1, the R4 total is read as stored rather than added up from its yearly
            ' amounts.
            PVT_R4Total = Val(mdl_Functions.NullCheckString(dr("R4Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R4Rebate = Val(mdl_Functions.NullCheckString(dr("R4Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R5 starts here. The group number appears both in the column name and in the
            ' field name, so adding a group means adding both the field and a matching block of
            ' reads.
            PVT_R5TaxDescription = mdl_Functions.NullCheckString(dr("R5TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            ' A decimal point is read according to Val's fixed rule rather than regional settings,
            ' so "2500.75" gives 2500.75 on any machine.
            PVT_R5CurrentYear = Val(mdl_Functions.NullCheckString(dr("R5CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R5PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R5PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R5PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R5PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R5PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5Total = Val(mdl_Functions.NullCheckString(dr("R5Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R5Rebate = Val(mdl_Functions.NullCheckString(dr("R5Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R6 starts here with the same description, current-year, five previous-year,
            ' total and rebate order.
            PVT_R6TaxDescription = mdl_Functions.NullCheckString(dr("R6TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R6CurrentYear = Val(mdl_Functions.NullCheckString(dr("R6CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R6PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R6PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R6PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R6PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R6PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R6Total = Val(mdl_Functions.NullCheckString(dr("R6Total")))

        Catch fe As Exception
        End Try
        Try
            ' The last R6 read. Any exception raised inside the Try block is caught, not only a
            ' missing column, so a conversion failure when assigning the Val result is also
            ' swallowed here.
            PVT_R6Rebate = Val(mdl_Functions.NullCheckString(dr("R6Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R7 starts here. Its description, like every TaxDescription column, is kept as
            ' whatever text NullCheckString hands back.
            PVT_R7TaxDescription = mdl_Functions.NullCheckString(dr("R7TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R7CurrentYear = Val(mdl_Functions.NullCheckString(dr("R7CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R7PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R7PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R7PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R7PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R7PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            ' R7Total is read on its own, so a missing R7Total column leaves the R7 rebate and the
            ' later groups unaffected.
            PVT_R7Total = Val(mdl_Functions.NullCheckString(dr("R7Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R7Rebate = Val(mdl_Functions.NullCheckString(dr("R7Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R8 starts here, with the same nine columns.
            PVT_R8TaxDescription = mdl_Functions.NullCheckString(dr("R8TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            ' Val returns a Double, and that Double is what gets assigned to the R8 current-year
            ' field. For example, "3e2" gives 300, because Val reads exponent notation.
            PVT_R8CurrentYear = Val(mdl_Functions.NullCheckString(dr("R8CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R8PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R8PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R8PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R8PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R8PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8Total = Val(mdl_Functions.NullCheckString(dr("R8Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R8Rebate = Val(mdl_Functions.NullCheckString(dr("R8Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R9 starts here.
            PVT_R9TaxDescription = mdl_Functions.NullCheckString(dr("R9TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R9CurrentYear = Val(mdl_Functions.NullCheckString(dr("R9CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R9PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R9PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R9PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R9PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R9PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            ' As with the other totals, "0" and an empty value both give 0 through Val, so the two
            ' cannot be told apart once stored here.
            PVT_R9Total = Val(mdl_Functions.NullCheckString(dr("R9Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R9Rebate = Val(mdl_Functions.NullCheckString(dr("R9Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R10 starts here. From this group on, the column names have two-digit group
            ' numbers, for example R10CurrentYear.
            PVT_R10TaxDescription = mdl_Functions.NullCheckString(dr("R10TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R10CurrentYear = Val(mdl_Functions.NullCheckString(dr("R10CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R10PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R10PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R10PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R10PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R10PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R10Total = Val(mdl_Functions.NullCheckString(dr("R10Total")))

        Catch fe As Exception
        End Try
        Try
            ' The last R10 read. The next block moves on to group R11, with no shared state
            ' carried between the groups.
            PVT_R10Rebate = Val(mdl_Functions.NullCheckString(dr("R10Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R11 starts here.
            PVT_R11TaxDescription = mdl_Functions.NullCheckString(dr("R11TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R11CurrentYear = Val(mdl_Functions.NullCheckString(dr("R11CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R11PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R11PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R11PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R11PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R11PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R11Total = Val(mdl_Functions.NullCheckString(dr("R11Total")))

        Catch fe As Exception
        End Try
        Try
            ' The R11 rebate is read with the same Val rule: a stored "15%" gives 15.
            PVT_R11Rebate = Val(mdl_Functions.NullCheckString(dr("R11Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R12 starts here.
            PVT_R12TaxDescription = mdl_Functions.NullCheckString(dr("R12TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R12CurrentYear = Val(mdl_Functions.NullCheckString(dr("R12CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R12PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R12PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R12PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R12PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R12PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            ' Like every total, R12Total is copied as stored and is not checked against
            ' CurrentYear plus the five previous-year amounts.
            PVT_R12Total = Val(mdl_Functions.NullCheckString(dr("R12Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R12Rebate = Val(mdl_Functions.NullCheckString(dr("R12Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R13 starts here.
            PVT_R13TaxDescription = mdl_Functions.NullCheckString(dr("R13TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R13CurrentYear = Val(mdl_Functions.NullCheckString(dr("R13CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R13PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R13PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R13PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R13PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R13PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13Total = Val(mdl_Functions.NullCheckString(dr("R13Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R13Rebate = Val(mdl_Functions.NullCheckString(dr("R13Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R14 starts here.
            PVT_R14TaxDescription = mdl_Functions.NullCheckString(dr("R14TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R14CurrentYear = Val(mdl_Functions.NullCheckString(dr("R14CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R14PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R14PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R14PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R14PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R14PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R14Total = Val(mdl_Functions.NullCheckString(dr("R14Total")))

        Catch fe As Exception
        End Try
        Try
            ' The last R14 read. An unreadable value here gives 0, while a missing column leaves
            ' the earlier value in place; those are two different outcomes.
            PVT_R14Rebate = Val(mdl_Functions.NullCheckString(dr("R14Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R15 starts here.
            PVT_R15TaxDescription = mdl_Functions.NullCheckString(dr("R15TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R15CurrentYear = Val(mdl_Functions.NullCheckString(dr("R15CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R15PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R15PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R15PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R15PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R15PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15Total = Val(mdl_Functions.NullCheckString(dr("R15Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R15Rebate = Val(mdl_Functions.NullCheckString(dr("R15Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R16 starts here.
            PVT_R16TaxDescription = mdl_Functions.NullCheckString(dr("R16TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R16CurrentYear = Val(mdl_Functions.NullCheckString(dr("R16CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R16PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R16PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R16PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R16PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R16PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16Total = Val(mdl_Functions.NullCheckString(dr("R16Total")))

        Catch fe As Exception
        End Try
        Try
            PVT_R16Rebate = Val(mdl_Functions.NullCheckString(dr("R16Rebate")))

        Catch fe As Exception
        End Try
        Try
            ' Group R17 starts here. It is the last numbered group, so the table needs R17 columns
            ' for these fields to be filled.
            PVT_R17TaxDescription = mdl_Functions.NullCheckString(dr("R17TaxDescription"))

        Catch fe As Exception
        End Try
        Try
            PVT_R17CurrentYear = Val(mdl_Functions.NullCheckString(dr("R17CurrentYear")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17PrevYear1st = Val(mdl_Functions.NullCheckString(dr("R17PrevYear1st")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17PrevYear2nd = Val(mdl_Functions.NullCheckString(dr("R17PrevYear2nd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17PrevYear3rd = Val(mdl_Functions.NullCheckString(dr("R17PrevYear3rd")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17PrevYear4th = Val(mdl_Functions.NullCheckString(dr("R17PrevYear4th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17PrevYear5th = Val(mdl_Functions.NullCheckString(dr("R17PrevYear5th")))

        Catch fe As Exception
        End Try
        Try
            PVT_R17Total = Val(mdl_Functions.NullCheckString(dr("R17Total")))

        Catch fe As Exception
        End Try
        Try
            ' The final numbered read. Unlike the groups above, the three reads that follow have
            ' no blank line before their Catch, but they behave in exactly the same way.
            PVT_R17Rebate = Val(mdl_Functions.NullCheckString(dr("R17Rebate")))

        Catch fe As Exception
        End Try


        Try
            ' The three trailing columns are plain text and skip Val, so a value such as "M" or
            ' "F" is kept as it is instead of becoming 0.
            PVT_GENDER = mdl_Functions.NullCheckString(dr("GENDER"))
        Catch fe As Exception
        End Try
        Try
            ' The lookup uses the name "Other1", while the next read uses "OTHER2".
            ' DataColumnCollection falls back to a case-insensitive match when no exact-case match
            ' exists, so either casing in the table resolves, unless two columns differ only by
            ' case.
            PVT_Other1 = mdl_Functions.NullCheckString(dr("Other1"))
        Catch fe As Exception
        End Try
        Try
            ' The last field read. After this block the method returns without reporting which of
            ' the reads, if any, failed.
            PVT_OTHER2 = mdl_Functions.NullCheckString(dr("OTHER2"))
        Catch fe As Exception
        End Try

    End Sub
End Class

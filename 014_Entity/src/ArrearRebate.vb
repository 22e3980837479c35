' Holds one employee's tax figures as a serializable entity: an employee id, seventeen rows of tax
' data, and three free text values. Each row has the same nine values: a description, a
' current-year amount, five previous-year amounts, a total and a rebate. An object can be created
' empty, with every string blank and every number zero, or filled in one call with all values in
' order. After that, values are read and written through plain properties that only store and
' return them. No method here adds up, checks or links any of the figures, so callers keep each
' row's total and rebate in line with its year amounts.
<Serializable()> _
Partial Public Class ArrearRebate
    Inherits Entity_BaseClass

#Region "Constructors"

    ''' <summary>
    ''' Builds a blank entity. Strings start as empty text rather than Nothing, so callers can read
    ''' or join descriptions straight away without a null check. Numbers are set to 0 explicitly,
    ''' which is already the default for a Double field.
    ''' </summary>
    Public Sub New()
        ' Both constructors pass the same constant to the base class, so a change here must be
        ' made in the other overload too, or objects would differ by how they were created.
        MyBase.New(157)
        PVT_EmpId = 0
        ' Row 1 begins here. Every row from 1 to 17 is reset in the same fixed order: description,
        ' current year, the five previous years from 1st to 5th, total, then rebate.
        PVT_R1TaxDescription = ""
        PVT_R1CurrentYear = 0
        PVT_R1PrevYear1st = 0
        PVT_R1PrevYear2nd = 0
        PVT_R1PrevYear3rd = 0
        PVT_R1PrevYear4th = 0
        PVT_R1PrevYear5th = 0
        ' The total is zeroed on its own, not computed. It matches the sum of the row's year
        ' amounts only because every amount here is also zero.
        PVT_R1Total = 0
        PVT_R1Rebate = 0
        PVT_R2TaxDescription = ""
        PVT_R2CurrentYear = 0
        PVT_R2PrevYear1st = 0
        PVT_R2PrevYear2nd = 0
        PVT_R2PrevYear3rd = 0
        PVT_R2PrevYear4th = 0
        PVT_R2PrevYear5th = 0
        PVT_R2Total = 0
        PVT_R2Rebate = 0
        PVT_R3TaxDescription = ""
        PVT_R3CurrentYear = 0
        PVT_R3PrevYear1st = 0
        PVT_R3PrevYear2nd = 0
        PVT_R3PrevYear3rd = 0
        PVT_R3PrevYear4th = 0
        PVT_R3PrevYear5th = 0
        PVT_R3Total = 0
        PVT_R3Rebate = 0
        PVT_R4TaxDescription = ""
        PVT_R4CurrentYear = 0
        PVT_R4PrevYear1st = 0
        PVT_R4PrevYear2nd = 0
        PVT_R4PrevYear3rd = 0
        PVT_R4PrevYear4th = 0
        PVT_R4PrevYear5th = 0
        PVT_R4Total = 0
        PVT_R4Rebate = 0
        PVT_R5TaxDescription = ""
        PVT_R5CurrentYear = 0
        PVT_R5PrevYear1st = 0
        PVT_R5PrevYear2nd = 0
        PVT_R5PrevYear3rd = 0
        PVT_R5PrevYear4th = 0
        PVT_R5PrevYear5th = 0
        PVT_R5Total = 0
        PVT_R5Rebate = 0
        PVT_R6TaxDescription = ""
        PVT_R6CurrentYear = 0
        PVT_R6PrevYear1st = 0
        PVT_R6PrevYear2nd = 0
        PVT_R6PrevYear3rd = 0
        PVT_R6PrevYear4th = 0
        PVT_R6PrevYear5th = 0
        PVT_R6Total = 0
        PVT_R6Rebate = 0
        PVT_R7TaxDescription = ""
        PVT_R7CurrentYear = 0
        PVT_R7PrevYear1st = 0
        PVT_R7PrevYear2nd = 0
        PVT_R7PrevYear3rd = 0
        PVT_R7PrevYear4th = 0
        PVT_R7PrevYear5th = 0
        PVT_R7Total = 0
        PVT_R7Rebate = 0
        PVT_R8TaxDescription = ""
        PVT_R8CurrentYear = 0
        PVT_R8PrevYear1st = 0
        PVT_R8PrevYear2nd = 0
        PVT_R8PrevYear3rd = 0
        PVT_R8PrevYear4th = 0
        PVT_R8PrevYear5th = 0
        PVT_R8Total = 0
        PVT_R8Rebate = 0
        PVT_R9TaxDescription = ""
        PVT_R9CurrentYear = 0
        PVT_R9PrevYear1st = 0
        PVT_R9PrevYear2nd = 0
        PVT_R9PrevYear3rd = 0
        PVT_R9PrevYear4th = 0
        PVT_R9PrevYear5th = 0
        PVT_R9Total = 0
        PVT_R9Rebate = 0
        PVT_R10TaxDescription = ""
        PVT_R10CurrentYear = 0
        PVT_R10PrevYear1st = 0
        PVT_R10PrevYear2nd = 0
        PVT_R10PrevYear3rd = 0
        PVT_R10PrevYear4th = 0
        PVT_R10PrevYear5th = 0
        PVT_R10Total = 0
        PVT_R10Rebate = 0
        PVT_R11TaxDescription = ""
        PVT_R11CurrentYear = 0
        PVT_R11PrevYear1st = 0
        PVT_R11PrevYear2nd = 0
        PVT_R11PrevYear3rd = 0
        PVT_R11PrevYear4th = 0
        PVT_R11PrevYear5th = 0
        PVT_R11Total = 0
        PVT_R11Rebate = 0
        PVT_R12TaxDescription = ""
        PVT_R12CurrentYear = 0
        PVT_R12PrevYear1st = 0
        PVT_R12PrevYear2nd = 0
        PVT_R12PrevYear3rd = 0
        PVT_R12PrevYear4th = 0
        PVT_R12PrevYear5th = 0
        PVT_R12Total = 0
        PVT_R12Rebate = 0
        PVT_R13TaxDescription = ""
        PVT_R13CurrentYear = 0
        PVT_R13PrevYear1st = 0
        PVT_R13PrevYear2nd = 0
        PVT_R13PrevYear3rd = 0
        PVT_R13PrevYear4th = 0
        PVT_R13PrevYear5th = 0
        PVT_R13Total = 0
        PVT_R13Rebate = 0
        PVT_R14TaxDescription = ""
        PVT_R14CurrentYear = 0
        PVT_R14PrevYear1st = 0
        PVT_R14PrevYear2nd = 0
        PVT_R14PrevYear3rd = 0
        PVT_R14PrevYear4th = 0
        PVT_R14PrevYear5th = 0
        PVT_R14Total = 0
        PVT_R14Rebate = 0
        PVT_R15TaxDescription = ""
        PVT_R15CurrentYear = 0
        PVT_R15PrevYear1st = 0
        PVT_R15PrevYear2nd = 0
        PVT_R15PrevYear3rd = 0
        PVT_R15PrevYear4th = 0
        PVT_R15PrevYear5th = 0
        PVT_R15Total = 0
        PVT_R15Rebate = 0
        PVT_R16TaxDescription = ""
        PVT_R16CurrentYear = 0
        PVT_R16PrevYear1st = 0
        PVT_R16PrevYear2nd = 0
        PVT_R16PrevYear3rd = 0
        PVT_R16PrevYear4th = 0
        PVT_R16PrevYear5th = 0
        PVT_R16Total = 0
        PVT_R16Rebate = 0
        PVT_R17TaxDescription = ""
        PVT_R17CurrentYear = 0
        PVT_R17PrevYear1st = 0
        PVT_R17PrevYear2nd = 0
        PVT_R17PrevYear3rd = 0
        PVT_R17PrevYear4th = 0
        PVT_R17PrevYear5th = 0
        PVT_R17Total = 0
        PVT_R17Rebate = 0
        ' These three trailing values are also set to empty text, so no string field of a
        ' default-built object is Nothing.
        PVT_GENDER = ""
        PVT_Other1 = ""
        PVT_OTHER2 = ""
    End Sub

    ''' <summary>
    ''' Fills every field in one call. The arguments are the employee id, then nine per row for rows
    ''' 1 to 17 in the same order as the default constructor, then the three trailing strings. Most
    ''' arguments are Doubles next to each other, so swapping two of them still compiles and
    ''' silently stores figures in the wrong column.
    ''' </summary>
    Public Sub New(ByVal PMT_EmpId As Double, ByVal PMT_R1TaxDescription As String, ByVal PMT_R1CurrentYear As Double, ByVal PMT_R1PrevYear1st As Double, ByVal PMT_R1PrevYear2nd As Double, ByVal PMT_R1PrevYear3rd As Double, ByVal PMT_R1PrevYear4th As Double, ByVal PMT_R1PrevYear5th As Double, ByVal PMT_R1Total As Double, ByVal PMT_R1Rebate As Double, ByVal PMT_R2TaxDescription As String, ByVal PMT_R2CurrentYear As Double, ByVal PMT_R2PrevYear1st As Double, ByVal PMT_R2PrevYear2nd As Double, ByVal PMT_R2PrevYear3rd As Double, ByVal PMT_R2PrevYear4th As Double, ByVal PMT_R2PrevYear5th As Double, ByVal PMT_R2Total As Double, ByVal PMT_R2Rebate As Double, ByVal PMT_R3TaxDescription As String, ByVal PMT_R3CurrentYear As Double, ByVal PMT_R3PrevYear1st As Double, ByVal PMT_R3PrevYear2nd As Double, ByVal PMT_R3PrevYear3rd As Double, ByVal PMT_R3PrevYear4th As Double, ByVal PMT_R3PrevYear5th As Double, ByVal PMT_R3Total As Double, ByVal PMT_R3Rebate As Double, ByVal PMT_R4TaxDescription As String, ByVal PMT_R4CurrentYear As Double, ByVal PMT_R4PrevYear1st As Double, ByVal PMT_R4PrevYear2nd As Double, ByVal PMT_R4PrevYear3rd As Double, ByVal PMT_R4PrevYear4th As Double, ByVal PMT_R4PrevYear5th As Double, ByVal PMT_R4Total As Double, ByVal PMT_R4Rebate As Double, ByVal PMT_R5TaxDescription As String, ByVal PMT_R5CurrentYear As Double, ByVal PMT_R5PrevYear1st As Double, ByVal PMT_R5PrevYear2nd As Double, ByVal PMT_R5PrevYear3rd As Double, ByVal PMT_R5PrevYear4th As Double, ByVal PMT_R5PrevYear5th As Double, ByVal PMT_R5Total As Double, ByVal PMT_R5Rebate As Double, ByVal PMT_R6TaxDescription As String, ByVal PMT_R6CurrentYear As Double, ByVal PMT_R6PrevYear1st As Double, ByVal PMT_R6PrevYear2nd As Double, ByVal PMT_R6PrevYear3rd As Double, ByVal PMT_R6PrevYear4th As Double, ByVal PMT_R6PrevYear5th As Double, ByVal PMT_R6Total As Double, ByVal PMT_R6Rebate As Double, ByVal PMT_R7TaxDescription As String, ByVal PMT_R7CurrentYear As Double, ByVal PMT_R7PrevYear1st As Double, ByVal PMT_R7PrevYear2nd As Double, ByVal PMT_R7PrevYear3rd As Double, ByVal PMT_R7PrevYear4th As Double, ByVal PMT_R7PrevYear5th As Double, ByVal PMT_R7Total As Double, ByVal PMT_R7Rebate As Double, ByVal PMT_R8TaxDescription As String, ByVal PMT_R8CurrentYear As Double, ByVal PMT_R8PrevYear1st As Double, ByVal PMT_R8PrevYear2nd As Double, ByVal PMT_R8PrevYear3rd As Double, ByVal PMT_R8PrevYear4th As Double, ByVal PMT_R8PrevYear5th As Double, ByVal PMT_R8Total As Double, ByVal PMT_R8Rebate As Double, ByVal PMT_R9TaxDescription As String, ByVal PMT_R9CurrentYear As Double, ByVal PMT_R9PrevYear1st As Double, ByVal PMT_R9PrevYear2nd As Double, ByVal PMT_R9PrevYear3rd As Double, ByVal PMT_R9PrevYear4th As Double, ByVal PMT_R9PrevYear5th As Double, ByVal PMT_R9Total As Double, ByVal PMT_R9Rebate As Double, ByVal PMT_R10TaxDescription As String, ByVal PMT_R10CurrentYear As Double, ByVal PMT_R10PrevYear1st As Double, ByVal PMT_R10PrevYear2nd As Double, ByVal PMT_R10PrevYear3rd As Double, ByVal PMT_R10PrevYear4th As Double, ByVal PMT_R10PrevYear5th As Double, ByVal PMT_R10Total As Double, ByVal PMT_R10Rebate As Double, ByVal PMT_R11TaxDescription As String, ByVal PMT_R11CurrentYear As Double, ByVal PMT_R11PrevYear1st As Double, ByVal PMT_R11PrevYear2nd As Double, ByVal PMT_R11PrevYear3rd As Double, ByVal PMT_R11PrevYear4th As Double, ByVal PMT_R11PrevYear5th As Double, ByVal PMT_R11Total As Double, ByVal PMT_R11Rebate As Double, ByVal PMT_R12TaxDescription As String, ByVal PMT_R12CurrentYear As Double, ByVal PMT_R12PrevYear1st As Double, ByVal PMT_R12PrevYear2nd As Double, ByVal PMT_R12PrevYear3rd As Double, ByVal PMT_R12PrevYear4th As Double, ByVal PMT_R12PrevYear5th As Double, ByVal PMT_R12Total As Double, ByVal PMT_R12Rebate As Double, ByVal PMT_R13TaxDescription As String, ByVal PMT_R13CurrentYear As Double, ByVal PMT_R13PrevYear1st As Double, ByVal PMT_R13PrevYear2nd As Double, ByVal PMT_R13PrevYear3rd As Double, ByVal PMT_R13PrevYear4th As Double, ByVal PMT_R13PrevYear5th As Double, ByVal PMT_R13Total As Double, ByVal PMT_R13Rebate As Double, ByVal PMT_R14TaxDescription As String, ByVal PMT_R14CurrentYear As Double, ByVal PMT_R14PrevYear1st As Double, ByVal PMT_R14PrevYear2nd As Double, ByVal PMT_R14PrevYear3rd As Double, ByVal PMT_R14PrevYear4th As Double, ByVal PMT_R14PrevYear5th As Double, ByVal PMT_R14Total As Double, ByVal PMT_R14Rebate As Double, ByVal PMT_R15TaxDescription As String, ByVal PMT_R15CurrentYear As Double, ByVal PMT_R15PrevYear1st As Double, ByVal PMT_R15PrevYear2nd As Double, ByVal PMT_R15PrevYear3rd As Double, ByVal PMT_R15PrevYear4th As Double, ByVal PMT_R15PrevYear5th As Double, ByVal PMT_R15Total As Double, ByVal PMT_R15Rebate As Double, ByVal PMT_R16TaxDescription As String, ByVal PMT_R16CurrentYear As Double, ByVal PMT_R16PrevYear1st As Double, ByVal PMT_R16PrevYear2nd As Double, ByVal PMT_R16PrevYear3rd As Double, ByVal PMT_R16PrevYear4th As Double, ByVal PMT_R16PrevYear5th As Double, ByVal PMT_R16Total As Double, ByVal PMT_R16Rebate As Double, ByVal PMT_R17TaxDescription As String, ByVal PMT_R17CurrentYear As Double, ByVal PMT_R17PrevYear1st As Double, ByVal PMT_R17PrevYear2nd As Double, ByVal PMT_R17PrevYear3rd As Double, ByVal PMT_R17PrevYear4th As Double, ByVal PMT_R17PrevYear5th As Double, ByVal PMT_R17Total As Double, ByVal PMT_R17Rebate As Double, ByVal PMT_GENDER As String, ByVal PMT_Other1 As String, ByVal PMT_OTHER2 As String)
        ' Uses the same base constant as the parameterless constructor.
        MyBase.New(157)
        ' Each argument is stored exactly as passed, with no range or null check. A Nothing string
        ' argument stays Nothing here, unlike in the default constructor.
        PVT_EmpId = PMT_EmpId
        PVT_R1TaxDescription = PMT_R1TaxDescription
        PVT_R1CurrentYear = PMT_R1CurrentYear
        PVT_R1PrevYear1st = PMT_R1PrevYear1st
        PVT_R1PrevYear2nd = PMT_R1PrevYear2nd
        PVT_R1PrevYear3rd = PMT_R1PrevYear3rd
        PVT_R1PrevYear4th = PMT_R1PrevYear4th
        PVT_R1PrevYear5th = PMT_R1PrevYear5th
        ' The total is stored as given, not derived. For example, with R1CurrentYear 100,
        ' R1PrevYear1st 50, the other years 0 and R1Total 0, R1Total still reads 0 afterwards.
        PVT_R1Total = PMT_R1Total
        ' The rebate is likewise taken as given; nothing here ties it to the row's total or year
        ' amounts.
        PVT_R1Rebate = PMT_R1Rebate
        PVT_R2TaxDescription = PMT_R2TaxDescription
        PVT_R2CurrentYear = PMT_R2CurrentYear
        PVT_R2PrevYear1st = PMT_R2PrevYear1st
        PVT_R2PrevYear2nd = PMT_R2PrevYear2nd
        PVT_R2PrevYear3rd = PMT_R2PrevYear3rd
        PVT_R2PrevYear4th = PMT_R2PrevYear4th
        PVT_R2PrevYear5th = PMT_R2PrevYear5th
        PVT_R2Total = PMT_R2Total
        PVT_R2Rebate = PMT_R2Rebate
        PVT_R3TaxDescription = PMT_R3TaxDescription
        PVT_R3CurrentYear = PMT_R3CurrentYear
        PVT_R3PrevYear1st = PMT_R3PrevYear1st
        PVT_R3PrevYear2nd = PMT_R3PrevYear2nd
        PVT_R3PrevYear3rd = PMT_R3PrevYear3rd
        PVT_R3PrevYear4th = PMT_R3PrevYear4th
        PVT_R3PrevYear5th = PMT_R3PrevYear5th
        PVT_R3Total = PMT_R3Total
        PVT_R3Rebate = PMT_R3Rebate
        PVT_R4TaxDescription = PMT_R4TaxDescription
        PVT_R4CurrentYear = PMT_R4CurrentYear
        PVT_R4PrevYear1st = PMT_R4PrevYear1st
        PVT_R4PrevYear2nd = PMT_R4PrevYear2nd
        PVT_R4PrevYear3rd = PMT_R4PrevYear3rd
        PVT_R4PrevYear4th = PMT_R4PrevYear4th
        PVT_R4PrevYear5th = PMT_R4PrevYear5th
        PVT_R4Total = PMT_R4Total
        PVT_R4Rebate = PMT_R4Rebate
        PVT_R5TaxDescription = PMT_R5TaxDescription
        PVT_R5CurrentYear = PMT_R5CurrentYear
        PVT_R5PrevYear1st = PMT_R5PrevYear1st
        PVT_R5PrevYear2nd = PMT_R5PrevYear2nd
        PVT_R5PrevYear3rd = PMT_R5PrevYear3rd
        PVT_R5PrevYear4th = PMT_R5PrevYear4th
        PVT_R5PrevYear5th = PMT_R5PrevYear5th
        PVT_R5Total = PMT_R5Total
        PVT_R5Rebate = PMT_R5Rebate
        PVT_R6TaxDescription = PMT_R6TaxDescription
        PVT_R6CurrentYear = PMT_R6CurrentYear
        PVT_R6PrevYear1st = PMT_R6PrevYear1st
        PVT_R6PrevYear2nd = PMT_R6PrevYear2nd
        PVT_R6PrevYear3rd = PMT_R6PrevYear3rd
        PVT_R6PrevYear4th = PMT_R6PrevYear4th
        PVT_R6PrevYear5th = PMT_R6PrevYear5th
        PVT_R6Total = PMT_R6Total
        PVT_R6Rebate = PMT_R6Rebate
        PVT_R7TaxDescription = PMT_R7TaxDescription
        PVT_R7CurrentYear = PMT_R7CurrentYear
        PVT_R7PrevYear1st = PMT_R7PrevYear1st
        PVT_R7PrevYear2nd = PMT_R7PrevYear2nd
        PVT_R7PrevYear3rd = PMT_R7PrevYear3rd
        PVT_R7PrevYear4th = PMT_R7PrevYear4th
        PVT_R7PrevYear5th = PMT_R7PrevYear5th
        PVT_R7Total = PMT_R7Total
        PVT_R7Rebate = PMT_R7Rebate
        PVT_R8TaxDescription = PMT_R8TaxDescription
        PVT_R8CurrentYear = PMT_R8CurrentYear
        PVT_R8PrevYear1st = PMT_R8PrevYear1st
        PVT_R8PrevYear2nd = PMT_R8PrevYear2nd
        PVT_R8PrevYear3rd = PMT_R8PrevYear3rd
        PVT_R8PrevYear4th = PMT_R8PrevYear4th
        PVT_R8PrevYear5th = PMT_R8PrevYear5th
        PVT_R8Total = PMT_R8Total
        PVT_R8Rebate = PMT_R8Rebate
        PVT_R9TaxDescription = PMT_R9TaxDescription
        PVT_R9CurrentYear = PMT_R9CurrentYear
        PVT_R9PrevYear1st = PMT_R9PrevYear1st
        PVT_R9PrevYear2nd = PMT_R9PrevYear2nd
        PVT_R9PrevYear3rd = PMT_R9PrevYear3rd
        PVT_R9PrevYear4th = PMT_R9PrevYear4th
        PVT_R9PrevYear5th = PMT_R9PrevYear5th
        PVT_R9Total = PMT_R9Total
        PVT_R9Rebate = PMT_R9Rebate
        PVT_R10TaxDescription = PMT_R10TaxDescription
        PVT_R10CurrentYear = PMT_R10CurrentYear
        PVT_R10PrevYear1st = PMT_R10PrevYear1st
        PVT_R10PrevYear2nd = PMT_R10PrevYear2nd
        PVT_R10PrevYear3rd = PMT_R10PrevYear3rd
        PVT_R10PrevYear4th = PMT_R10PrevYear4th
        PVT_R10PrevYear5th = PMT_R10PrevYear5th
        PVT_R10Total = PMT_R10Total
        PVT_R10Rebate = PMT_R10Rebate
        PVT_R11TaxDescription = PMT_R11TaxDescription
        PVT_R11CurrentYear = PMT_R11CurrentYear
        PVT_R11PrevYear1st = PMT_R11PrevYear1st
        PVT_R11PrevYear2nd = PMT_R11PrevYear2nd
        PVT_R11PrevYear3rd = PMT_R11PrevYear3rd
        PVT_R11PrevYear4th = PMT_R11PrevYear4th
        PVT_R11PrevYear5th = PMT_R11PrevYear5th
        PVT_R11Total = PMT_R11Total
        PVT_R11Rebate = PMT_R11Rebate
        PVT_R12TaxDescription = PMT_R12TaxDescription
        PVT_R12CurrentYear = PMT_R12CurrentYear
        PVT_R12PrevYear1st = PMT_R12PrevYear1st
        PVT_R12PrevYear2nd = PMT_R12PrevYear2nd
        PVT_R12PrevYear3rd = PMT_R12PrevYear3rd
        PVT_R12PrevYear4th = PMT_R12PrevYear4th
        PVT_R12PrevYear5th = PMT_R12PrevYear5th
        PVT_R12Total = PMT_R12Total
        PVT_R12Rebate = PMT_R12Rebate
        PVT_R13TaxDescription = PMT_R13TaxDescription
        PVT_R13CurrentYear = PMT_R13CurrentYear
        PVT_R13PrevYear1st = PMT_R13PrevYear1st
        PVT_R13PrevYear2nd = PMT_R13PrevYear2nd
        PVT_R13PrevYear3rd = PMT_R13PrevYear3rd
        PVT_R13PrevYear4th = PMT_R13PrevYear4th
        PVT_R13PrevYear5th = PMT_R13PrevYear5th
        PVT_R13Total = PMT_R13Total
        PVT_R13Rebate = PMT_R13Rebate
        PVT_R14TaxDescription = PMT_R14TaxDescription
        PVT_R14CurrentYear = PMT_R14CurrentYear
        PVT_R14PrevYear1st = PMT_R14PrevYear1st
        PVT_R14PrevYear2nd = PMT_R14PrevYear2nd
        PVT_R14PrevYear3rd = PMT_R14PrevYear3rd
        PVT_R14PrevYear4th = PMT_R14PrevYear4th
        PVT_R14PrevYear5th = PMT_R14PrevYear5th
        PVT_R14Total = PMT_R14Total
        PVT_R14Rebate = PMT_R14Rebate
        PVT_R15TaxDescription = PMT_R15TaxDescription
        PVT_R15CurrentYear = PMT_R15CurrentYear
        PVT_R15PrevYear1st = PMT_R15PrevYear1st
        PVT_R15PrevYear2nd = PMT_R15PrevYear2nd
        PVT_R15PrevYear3rd = PMT_R15PrevYear3rd
        PVT_R15PrevYear4th = PMT_R15PrevYear4th
        PVT_R15PrevYear5th = PMT_R15PrevYear5th
        PVT_R15Total = PMT_R15Total
        PVT_R15Rebate = PMT_R15Rebate
        PVT_R16TaxDescription = PMT_R16TaxDescription
        PVT_R16CurrentYear = PMT_R16CurrentYear
        PVT_R16PrevYear1st = PMT_R16PrevYear1st
        PVT_R16PrevYear2nd = PMT_R16PrevYear2nd
        PVT_R16PrevYear3rd = PMT_R16PrevYear3rd
        PVT_R16PrevYear4th = PMT_R16PrevYear4th
        PVT_R16PrevYear5th = PMT_R16PrevYear5th
        PVT_R16Total = PMT_R16Total
        PVT_R16Rebate = PMT_R16Rebate
        PVT_R17TaxDescription = PMT_R17TaxDescription
        PVT_R17CurrentYear = PMT_R17CurrentYear
        PVT_R17PrevYear1st = PMT_R17PrevYear1st
        PVT_R17PrevYear2nd = PMT_R17PrevYear2nd
        PVT_R17PrevYear3rd = PMT_R17PrevYear3rd
        PVT_R17PrevYear4th = PMT_R17PrevYear4th
        PVT_R17PrevYear5th = PMT_R17PrevYear5th
        PVT_R17Total = PMT_R17Total
        PVT_R17Rebate = PMT_R17Rebate
        ' The last three arguments go into the trailing string fields unchanged, in the same order
        ' as their parameters.
        PVT_GENDER = PMT_GENDER
        PVT_Other1 = PMT_Other1
        PVT_OTHER2 = PMT_OTHER2
    End Sub

#End Region  'Constructors

#Region "Fields"

    ''' <summary>
    ''' These private fields hold the values from R2PrevYear4th onward. The fields before that are
    ''' declared next to their properties further down; Visual Basic allows class fields to be used
    ''' before they are written in the text. Because the class is marked Serializable, the runtime
    ''' serializer writes fields by name. Renaming one means data saved under the old name no longer
    ''' fills the renamed field.
    ''' </summary>
    Private PVT_R2PrevYear4th As Double
    Private PVT_R2PrevYear5th As Double
    Private PVT_R2Total As Double
    Private PVT_R2Rebate As Double
    Private PVT_R3TaxDescription As String
    Private PVT_R3CurrentYear As Double
    Private PVT_R3PrevYear1st As Double
    Private PVT_R3PrevYear2nd As Double
    Private PVT_R3PrevYear3rd As Double
    Private PVT_R3PrevYear4th As Double
    Private PVT_R3PrevYear5th As Double
    Private PVT_R3Total As Double
    Private PVT_R3Rebate As Double
    Private PVT_R4TaxDescription As String
    Private PVT_R4CurrentYear As Double
    Private PVT_R4PrevYear1st As Double
    Private PVT_R4PrevYear2nd As Double
    Private PVT_R4PrevYear3rd As Double
    Private PVT_R4PrevYear4th As Double
    Private PVT_R4PrevYear5th As Double
    Private PVT_R4Total As Double
    Private PVT_R4Rebate As Double
    Private PVT_R5TaxDescription As String
    Private PVT_R5CurrentYear As Double
    Private PVT_R5PrevYear1st As Double
    Private PVT_R5PrevYear2nd As Double
    Private PVT_R5PrevYear3rd As Double
    Private PVT_R5PrevYear4th As Double
    Private PVT_R5PrevYear5th As Double
    Private PVT_R5Total As Double
    Private PVT_R5Rebate As Double
    Private PVT_R6TaxDescription As String
    Private PVT_R6CurrentYear As Double
    Private PVT_R6PrevYear1st As Double
    Private PVT_R6PrevYear2nd As Double
    Private PVT_R6PrevYear3rd As Double
    Private PVT_R6PrevYear4th As Double
    Private PVT_R6PrevYear5th As Double
    Private PVT_R6Total As Double
    Private PVT_R6Rebate As Double
    Private PVT_R7TaxDescription As String
    Private PVT_R7CurrentYear As Double
    Private PVT_R7PrevYear1st As Double
    Private PVT_R7PrevYear2nd As Double
    Private PVT_R7PrevYear3rd As Double
    Private PVT_R7PrevYear4th As Double
    Private PVT_R7PrevYear5th As Double
    Private PVT_R7Total As Double
    Private PVT_R7Rebate As Double
    Private PVT_R8TaxDescription As String
    Private PVT_R8CurrentYear As Double
    Private PVT_R8PrevYear1st As Double
    Private PVT_R8PrevYear2nd As Double
    Private PVT_R8PrevYear3rd As Double
    Private PVT_R8PrevYear4th As Double
    Private PVT_R8PrevYear5th As Double
    Private PVT_R8Total As Double
    Private PVT_R8Rebate As Double
    Private PVT_R9TaxDescription As String
    Private PVT_R9CurrentYear As Double
    Private PVT_R9PrevYear1st As Double
    Private PVT_R9PrevYear2nd As Double
    Private PVT_R9PrevYear3rd As Double
    Private PVT_R9PrevYear4th As Double
    Private PVT_R9PrevYear5th As Double
    Private PVT_R9Total As Double
    Private PVT_R9Rebate As Double
    Private PVT_R10TaxDescription As String
    Private PVT_R10CurrentYear As Double
    Private PVT_R10PrevYear1st As Double
    Private PVT_R10PrevYear2nd As Double
    Private PVT_R10PrevYear3rd As Double
    Private PVT_R10PrevYear4th As Double
    Private PVT_R10PrevYear5th As Double
    Private PVT_R10Total As Double
    Private PVT_R10Rebate As Double
    Private PVT_R11TaxDescription As String
    Private PVT_R11CurrentYear As Double
    Private PVT_R11PrevYear1st As Double
    Private PVT_R11PrevYear2nd As Double
    Private PVT_R11PrevYear3rd As Double
    Private PVT_R11PrevYear4th As Double
    Private PVT_R11PrevYear5th As Double
    Private PVT_R11Total As Double
    Private PVT_R11Rebate As Double
    Private PVT_R12TaxDescription As String
    Private PVT_R12CurrentYear As Double
    Private PVT_R12PrevYear1st As Double
    Private PVT_R12PrevYear2nd As Double
    Private PVT_R12PrevYear3rd As Double
    Private PVT_R12PrevYear4th As Double
    Private PVT_R12PrevYear5th As Double
    Private PVT_R12Total As Double
    Private PVT_R12Rebate As Double
    Private PVT_R13TaxDescription As String
    Private PVT_R13CurrentYear As Double
    Private PVT_R13PrevYear1st As Double
    Private PVT_R13PrevYear2nd As Double
    Private PVT_R13PrevYear3rd As Double
    Private PVT_R13PrevYear4th As Double
    Private PVT_R13PrevYear5th As Double
    Private PVT_R13Total As Double
    Private PVT_R13Rebate As Double
    Private PVT_R14TaxDescription As String
    Private PVT_R14CurrentYear As Double
    Private PVT_R14PrevYear1st As Double
    Private PVT_R14PrevYear2nd As Double
    Private PVT_R14PrevYear3rd As Double
    Private PVT_R14PrevYear4th As Double
    Private PVT_R14PrevYear5th As Double
    Private PVT_R14Total As Double
    Private PVT_R14Rebate As Double
    Private PVT_R15TaxDescription As String
    Private PVT_R15CurrentYear As Double
    Private PVT_R15PrevYear1st As Double
    Private PVT_R15PrevYear2nd As Double
    Private PVT_R15PrevYear3rd As Double
    Private PVT_R15PrevYear4th As Double
    Private PVT_R15PrevYear5th As Double
    Private PVT_R15Total As Double
    Private PVT_R15Rebate As Double
    Private PVT_R16TaxDescription As String
    Private PVT_R16CurrentYear As Double
    Private PVT_R16PrevYear1st As Double
    Private PVT_R16PrevYear2nd As Double
    Private PVT_R16PrevYear3rd As Double
    Private PVT_R16PrevYear4th As Double
    Private PVT_R16PrevYear5th As Double
    Private PVT_R16Total As Double
    Private PVT_R16Rebate As Double
    Private PVT_R17TaxDescription As String
    Private PVT_R17CurrentYear As Double
    Private PVT_R17PrevYear1st As Double
    Private PVT_R17PrevYear2nd As Double
    Private PVT_R17PrevYear3rd As Double
    Private PVT_R17PrevYear4th As Double
    Private PVT_R17PrevYear5th As Double
    Private PVT_R17Total As Double
    Private PVT_R17Rebate As Double
    ''' <summary>
    ''' These are plain strings with no fixed set of values; nothing in this class limits or
    ''' normalises what they hold.
    ''' </summary>
    Private PVT_GENDER As String
    Private PVT_Other1 As String
    Private PVT_OTHER2 As String

#End Region  'Fields

#Region "Properties"

    ''' <summary>
    ''' The employee id is kept as a Double. Comparisons between ids are exact floating-point
    ''' comparisons, and every whole number up to 2^53 is held exactly.
    ''' </summary>
    Private PVT_EmpId As Double
    ''' <summary>
    ''' Each property below follows this pattern: the getter returns the backing field and the
    ''' setter overwrites it. There is no validation, rounding or change notification, so assigning
    ''' a value has no effect on any other field.
    ''' </summary>
    Public Property EmpId() As Double
        Get
            Return PVT_EmpId
        End Get
        Set(ByVal value As Double)
            PVT_EmpId = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field sits next to its property. It starts as empty text only through the
    ''' default constructor, and either the setter or the full constructor can make it Nothing.
    ''' </summary>
    Private PVT_R1TaxDescription As String
    Public Property R1TaxDescription() As String
        Get
            Return PVT_R1TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R1TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Row 1's current-year amount. Changing it does not update R1Total.
    ''' </summary>
    Private PVT_R1CurrentYear As Double
    Public Property R1CurrentYear() As Double
        Get
            Return PVT_R1CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R1CurrentYear = value
        End Set
    End Property

    ''' <summary>
    ''' The five previous-year amounts, 1st to 5th, are separate fields with no link to one another
    ''' or to the current year.
    ''' </summary>
    Private PVT_R1PrevYear1st As Double
    Public Property R1PrevYear1st() As Double
        Get
            Return PVT_R1PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R1PrevYear1st = value
        End Set
    End Property

    Private PVT_R1PrevYear2nd As Double
    Public Property R1PrevYear2nd() As Double
        Get
            Return PVT_R1PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R1PrevYear2nd = value
        End Set
    End Property

    Private PVT_R1PrevYear3rd As Double
    Public Property R1PrevYear3rd() As Double
        Get
            Return PVT_R1PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R1PrevYear3rd = value
        End Set
    End Property

    Private PVT_R1PrevYear4th As Double
    Public Property R1PrevYear4th() As Double
        Get
            Return PVT_R1PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R1PrevYear4th = value
        End Set
    End Property

    Private PVT_R1PrevYear5th As Double
    Public Property R1PrevYear5th() As Double
        Get
            Return PVT_R1PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R1PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' Setting R1Total only overwrites the stored value. Later changes to row 1's year amounts
    ''' leave it unchanged, so callers that edit amounts must also set the total.
    ''' </summary>
    Private PVT_R1Total As Double
    Public Property R1Total() As Double
        Get
            Return PVT_R1Total
        End Get
        Set(ByVal value As Double)
            PVT_R1Total = value
        End Set
    End Property

    ''' <summary>
    ''' Row 1's rebate is stored on its own and never derived from R1Total in this class.
    ''' </summary>
    Private PVT_R1Rebate As Double
    Public Property R1Rebate() As Double
        Get
            Return PVT_R1Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R1Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 2 uses the same nine-value layout and plain get and set behaviour as row 1.
    ''' </summary>
    Private PVT_R2TaxDescription As String
    Public Property R2TaxDescription() As String
        Get
            Return PVT_R2TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R2TaxDescription = value
        End Set
    End Property

    Private PVT_R2CurrentYear As Double
    Public Property R2CurrentYear() As Double
        Get
            Return PVT_R2CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R2CurrentYear = value
        End Set
    End Property

    ''' <summary>
    ''' As in row 1, row 2's previous-year amounts are independent fields that no code here sums
    ''' into R2Total.
    ''' </summary>
    Private PVT_R2PrevYear1st As Double
    Public Property R2PrevYear1st() As Double
        Get
            Return PVT_R2PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R2PrevYear1st = value
        End Set
    End Property

    Private PVT_R2PrevYear2nd As Double
    Public Property R2PrevYear2nd() As Double
        Get
            Return PVT_R2PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R2PrevYear2nd = value
        End Set
    End Property

    ''' <summary>
    ''' The same store-and-return pattern holds for this last property; a value set here reaches the
    ''' serializer only through its private field, PVT_R2PrevYear3rd.
    ''' </summary>
    Private PVT_R2PrevYear3rd As Double
    Public Property R2PrevYear3rd() As Double
        Get
            Return PVT_R2PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R2PrevYear3rd = value
        End Set
    End Property

#End Region  'Properties

End Class

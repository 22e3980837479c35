' Carries a flat set of values for rows numbered 2 through 17, plus three free-text fields, as
' read-write properties on a class derived from Entity_BaseClass. Rows 3 to 17 each pair a
' description string with Double amounts for a current year, five ordinal previous years, a total
' and a rebate. Every property here is a direct pass-through: the getter returns its PVT_ field
' and the setter stores the incoming value with no validation, rounding or recomputation. No
' property reads another, so they can be set in any order, and keeping totals consistent with
' their parts is left to the caller.
Partial Public Class ArrearRebate
    Inherits Entity_BaseClass

    ''' <summary>
    ''' The getter and setter touch only PVT_R2PrevYear4th, so a read right after a write returns
    ''' exactly the Double written, including negative values, zero, NaN or infinity; nothing here
    ''' rejects or clamps them.
    ''' </summary>
    Public Property R2PrevYear4th() As Double
        Get
            Return PVT_R2PrevYear4th
        End Get
        Set(ByVal value As Double)
            ' Assignment replaces the previous value outright; no change notification, dirty flag
            ' or event is raised here, so code that must react to edits has to do so itself.
            PVT_R2PrevYear4th = value
        End Set
    End Property

    ''' <summary>
    ''' This is the fifth of the ordinal previous-year slots for row 2; like its neighbours it is
    ''' stored on its own and feeds no other property in this class.
    ''' </summary>
    Public Property R2PrevYear5th() As Double
        Get
            Return PVT_R2PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R2PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' R2Total is its own field rather than a computed value: if R2PrevYear4th is 30 and
    ''' R2PrevYear5th is 20, R2Total still returns whatever was last assigned, say 0, until a caller
    ''' writes 50 into it.
    ''' </summary>
    Public Property R2Total() As Double
        Get
            Return PVT_R2Total
        End Get
        Set(ByVal value As Double)
            ' Writing the total does not spread the value back over the year fields, so a hand-set
            ' total and its parts can disagree.
            PVT_R2Total = value
        End Set
    End Property

    ''' <summary>
    ''' R2Rebate is independent of R2Total; changing the total leaves the rebate untouched, so any
    ''' rule that derives one from the other has to run outside these accessors.
    ''' </summary>
    Public Property R2Rebate() As Double
        Get
            Return PVT_R2Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R2Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the row 3 group of nine properties: a description string followed by current-year,
    ''' five previous-year, total and rebate amounts, each backed by the field of the same name
    ''' prefixed PVT_.
    ''' </summary>
    Public Property R3TaxDescription() As String
        Get
            ' Returns the stored reference as is; if Nothing was assigned, Nothing comes back, so
            ' callers that concatenate, trim or format it should be ready for that.
            Return PVT_R3TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R3TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Double keeps binary floating-point rounding, so amounts summed before being stored here may
    ''' carry tiny errors; for example 0.1 + 0.2 is not exactly 0.3.
    ''' </summary>
    Public Property R3CurrentYear() As Double
        Get
            Return PVT_R3CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R3CurrentYear = value
        End Set
    End Property

    ''' <summary>
    ''' PrevYear1st to PrevYear5th form an ordered run of five slots whose order exists only in the
    ''' names; no property here moves values from one slot to the next.
    ''' </summary>
    Public Property R3PrevYear1st() As Double
        Get
            Return PVT_R3PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R3PrevYear1st = value
        End Set
    End Property

    Public Property R3PrevYear2nd() As Double
        Get
            Return PVT_R3PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R3PrevYear2nd = value
        End Set
    End Property

    Public Property R3PrevYear3rd() As Double
        Get
            Return PVT_R3PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R3PrevYear3rd = value
        End Set
    End Property

    Public Property R3PrevYear4th() As Double
        Get
            Return PVT_R3PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R3PrevYear4th = value
        End Set
    End Property

    Public Property R3PrevYear5th() As Double
        Get
            Return PVT_R3PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R3PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' If R3CurrentYear is 40 and the five previous-year slots sum to 50, R3Total still returns the
    ''' last value assigned, say 100, not 90. Summing and assigning is the caller's job, and
    ''' comparing such a sum to the stored total should allow for Double rounding.
    ''' </summary>
    Public Property R3Total() As Double
        Get
            Return PVT_R3Total
        End Get
        Set(ByVal value As Double)
            PVT_R3Total = value
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from R3Total; a negative value or one larger than the total is accepted exactly
    ''' as given.
    ''' </summary>
    Public Property R3Rebate() As Double
        Get
            Return PVT_R3Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R3Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 4 repeats the row 3 layout member for member. A change to one row's pattern, such as a
    ''' type, a name or a new slot, has to be mirrored in every row from R3 to R17 to keep them
    ''' uniform.
    ''' </summary>
    Public Property R4TaxDescription() As String
        Get
            Return PVT_R4TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R4TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the row 3 amounts even though the names line up; writing R4CurrentYear never
    ''' touches R3CurrentYear or any other row.
    ''' </summary>
    Public Property R4CurrentYear() As Double
        Get
            Return PVT_R4CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R4CurrentYear = value
        End Set
    End Property

    Public Property R4PrevYear1st() As Double
        Get
            Return PVT_R4PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R4PrevYear1st = value
        End Set
    End Property

    Public Property R4PrevYear2nd() As Double
        Get
            Return PVT_R4PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R4PrevYear2nd = value
        End Set
    End Property

    Public Property R4PrevYear3rd() As Double
        Get
            Return PVT_R4PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R4PrevYear3rd = value
        End Set
    End Property

    Public Property R4PrevYear4th() As Double
        Get
            Return PVT_R4PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R4PrevYear4th = value
        End Set
    End Property

    Public Property R4PrevYear5th() As Double
        Get
            Return PVT_R4PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R4PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' R4Total is not derived from R4CurrentYear through R4PrevYear5th; with 10 in each of those
    ''' six slots it still reports whatever was stored, not 60, until a caller sets 60.
    ''' </summary>
    Public Property R4Total() As Double
        Get
            Return PVT_R4Total
        End Get
        Set(ByVal value As Double)
            PVT_R4Total = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns PVT_R4Rebate unchanged, so a value set before the total was updated stays
    ''' stale until it is written again.
    ''' </summary>
    Public Property R4Rebate() As Double
        Get
            Return PVT_R4Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R4Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Starts row 5, the same nine-member layout; an empty description and a Nothing description
    ''' are both accepted and kept distinct, since the setter stores the reference it receives.
    ''' </summary>
    Public Property R5TaxDescription() As String
        Get
            Return PVT_R5TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R5TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes any Double, so a caller that needs whole or non-negative amounts must check
    ''' before assigning.
    ''' </summary>
    Public Property R5CurrentYear() As Double
        Get
            Return PVT_R5CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R5CurrentYear = value
        End Set
    End Property

    Public Property R5PrevYear1st() As Double
        Get
            Return PVT_R5PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R5PrevYear1st = value
        End Set
    End Property

    Public Property R5PrevYear2nd() As Double
        Get
            Return PVT_R5PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R5PrevYear2nd = value
        End Set
    End Property

    Public Property R5PrevYear3rd() As Double
        Get
            Return PVT_R5PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R5PrevYear3rd = value
        End Set
    End Property

    Public Property R5PrevYear4th() As Double
        Get
            Return PVT_R5PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R5PrevYear4th = value
        End Set
    End Property

    Public Property R5PrevYear5th() As Double
        Get
            Return PVT_R5PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R5PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' R5Total holds whatever was last written. For example, with R5CurrentYear 200 and the
    ''' previous-year slots 0, 50, 0, 0, 25, the parts sum to 275, but the getter reports 275 only
    ''' if a caller stored it.
    ''' </summary>
    Public Property R5Total() As Double
        Get
            Return PVT_R5Total
        End Get
        Set(ByVal value As Double)
            PVT_R5Total = value
        End Set
    End Property

    ''' <summary>
    ''' R5Rebate can be read or written independently of R5Total; the two are never compared or
    ''' adjusted here.
    ''' </summary>
    Public Property R5Rebate() As Double
        Get
            Return PVT_R5Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R5Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 6 begins; its description is a plain String with no length limit or trimming applied by
    ''' this setter.
    ''' </summary>
    Public Property R6TaxDescription() As String
        Get
            Return PVT_R6TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R6TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A read returns the exact bits last stored, so setting 12.5 and reading back yields 12.5 with
    ''' no rounding to currency units.
    ''' </summary>
    Public Property R6CurrentYear() As Double
        Get
            Return PVT_R6CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R6CurrentYear = value
        End Set
    End Property

    Public Property R6PrevYear1st() As Double
        Get
            Return PVT_R6PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R6PrevYear1st = value
        End Set
    End Property

    Public Property R6PrevYear2nd() As Double
        Get
            Return PVT_R6PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R6PrevYear2nd = value
        End Set
    End Property

    Public Property R6PrevYear3rd() As Double
        Get
            Return PVT_R6PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R6PrevYear3rd = value
        End Set
    End Property

    Public Property R6PrevYear4th() As Double
        Get
            Return PVT_R6PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R6PrevYear4th = value
        End Set
    End Property

    Public Property R6PrevYear5th() As Double
        Get
            Return PVT_R6PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R6PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' Summing R6CurrentYear and R6PrevYear1st to R6PrevYear5th is not done by this getter; a
    ''' caller that changes any of those six must also set R6Total if the two are meant to agree.
    ''' </summary>
    Public Property R6Total() As Double
        Get
            Return PVT_R6Total
        End Get
        Set(ByVal value As Double)
            PVT_R6Total = value
        End Set
    End Property

    ''' <summary>
    ''' A separate field; writing R6Total or any year slot leaves this rebate as it was.
    ''' </summary>
    Public Property R6Rebate() As Double
        Get
            Return PVT_R6Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R6Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Opens row 7, laid out like the rows before it; because each row has its own fields, clearing
    ''' one row means setting all nine of its properties, not one.
    ''' </summary>
    Public Property R7TaxDescription() As String
        Get
            Return PVT_R7TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R7TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Current-year amount for row 7, kept apart from R7PrevYear1st; nothing here shifts it into
    ''' the previous-year run.
    ''' </summary>
    Public Property R7CurrentYear() As Double
        Get
            Return PVT_R7CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R7CurrentYear = value
        End Set
    End Property

    Public Property R7PrevYear1st() As Double
        Get
            Return PVT_R7PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R7PrevYear1st = value
        End Set
    End Property

    Public Property R7PrevYear2nd() As Double
        Get
            Return PVT_R7PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R7PrevYear2nd = value
        End Set
    End Property

    Public Property R7PrevYear3rd() As Double
        Get
            Return PVT_R7PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R7PrevYear3rd = value
        End Set
    End Property

    Public Property R7PrevYear4th() As Double
        Get
            Return PVT_R7PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R7PrevYear4th = value
        End Set
    End Property

    Public Property R7PrevYear5th() As Double
        Get
            Return PVT_R7PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R7PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' With R7CurrentYear at 1.5 and all five previous-year slots at 0, R7Total still returns its
    ''' last stored value; it becomes 1.5 only when that number is assigned.
    ''' </summary>
    Public Property R7Total() As Double
        Get
            Return PVT_R7Total
        End Get
        Set(ByVal value As Double)
            PVT_R7Total = value
        End Set
    End Property

    ''' <summary>
    ''' The setter makes no link between this rebate and R7Total, so the rebate may exceed the total
    ''' or be negative without complaint.
    ''' </summary>
    Public Property R7Rebate() As Double
        Get
            Return PVT_R7Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R7Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 8 starts here; each description property, like this one, holds a reference that callers
    ''' may set to Nothing.
    ''' </summary>
    Public Property R8TaxDescription() As String
        Get
            Return PVT_R8TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R8TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Double the caller passes, including negative values, so signs carry whatever
    ''' meaning the caller gives them.
    ''' </summary>
    Public Property R8CurrentYear() As Double
        Get
            Return PVT_R8CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R8CurrentYear = value
        End Set
    End Property

    Public Property R8PrevYear1st() As Double
        Get
            Return PVT_R8PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R8PrevYear1st = value
        End Set
    End Property

    Public Property R8PrevYear2nd() As Double
        Get
            Return PVT_R8PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R8PrevYear2nd = value
        End Set
    End Property

    Public Property R8PrevYear3rd() As Double
        Get
            Return PVT_R8PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R8PrevYear3rd = value
        End Set
    End Property

    Public Property R8PrevYear4th() As Double
        Get
            Return PVT_R8PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R8PrevYear4th = value
        End Set
    End Property

    Public Property R8PrevYear5th() As Double
        Get
            Return PVT_R8PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R8PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' The total is stored, not calculated: the setter is the only way R8Total changes, so reading
    ''' it right after editing R8PrevYear3rd still gives the old figure.
    ''' </summary>
    Public Property R8Total() As Double
        Get
            Return PVT_R8Total
        End Get
        Set(ByVal value As Double)
            PVT_R8Total = value
        End Set
    End Property

    ''' <summary>
    ''' Each read returns PVT_R8Rebate directly, with no dependence on the other row 8 values.
    ''' </summary>
    Public Property R8Rebate() As Double
        Get
            Return PVT_R8Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R8Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Beginning of row 9, the same nine members in the same order as rows 3 to 17.
    ''' </summary>
    Public Property R9TaxDescription() As String
        Get
            Return PVT_R9TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R9TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A plain store into PVT_R9CurrentYear; there is no range check, so year-over-year comparisons
    ''' must handle NaN if it is ever written.
    ''' </summary>
    Public Property R9CurrentYear() As Double
        Get
            Return PVT_R9CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R9CurrentYear = value
        End Set
    End Property

    Public Property R9PrevYear1st() As Double
        Get
            Return PVT_R9PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R9PrevYear1st = value
        End Set
    End Property

    Public Property R9PrevYear2nd() As Double
        Get
            Return PVT_R9PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R9PrevYear2nd = value
        End Set
    End Property

    Public Property R9PrevYear3rd() As Double
        Get
            Return PVT_R9PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R9PrevYear3rd = value
        End Set
    End Property

    Public Property R9PrevYear4th() As Double
        Get
            Return PVT_R9PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R9PrevYear4th = value
        End Set
    End Property

    Public Property R9PrevYear5th() As Double
        Get
            Return PVT_R9PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R9PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' For example, if R9CurrentYear is 100 and R9PrevYear1st is 100 with the rest 0, the parts add
    ''' to 200, but R9Total returns 200 only after it is set to that.
    ''' </summary>
    Public Property R9Total() As Double
        Get
            Return PVT_R9Total
        End Get
        Set(ByVal value As Double)
            PVT_R9Total = value
        End Set
    End Property

    ''' <summary>
    ''' Kept in its own field; consumers reading both R9Total and R9Rebate see whatever pair was
    ''' last written, not a recomputed one.
    ''' </summary>
    Public Property R9Rebate() As Double
        Get
            Return PVT_R9Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R9Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 10 starts; the same layout continues so that the rows can be handled alike by name.
    ''' </summary>
    Public Property R10TaxDescription() As String
        Get
            Return PVT_R10TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R10TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter do nothing beyond reading and writing PVT_R10CurrentYear, so this is a
    ''' cheap read.
    ''' </summary>
    Public Property R10CurrentYear() As Double
        Get
            Return PVT_R10CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R10CurrentYear = value
        End Set
    End Property

    Public Property R10PrevYear1st() As Double
        Get
            Return PVT_R10PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R10PrevYear1st = value
        End Set
    End Property

    Public Property R10PrevYear2nd() As Double
        Get
            Return PVT_R10PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R10PrevYear2nd = value
        End Set
    End Property

    Public Property R10PrevYear3rd() As Double
        Get
            Return PVT_R10PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R10PrevYear3rd = value
        End Set
    End Property

    Public Property R10PrevYear4th() As Double
        Get
            Return PVT_R10PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R10PrevYear4th = value
        End Set
    End Property

    Public Property R10PrevYear5th() As Double
        Get
            Return PVT_R10PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R10PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' R10Total is a stored Double; because the year values are Double, a sum computed elsewhere
    ''' such as 0.1 + 0.2 compares unequal to 0.3, so any equality test against this total should
    ''' use a tolerance.
    ''' </summary>
    Public Property R10Total() As Double
        Get
            Return PVT_R10Total
        End Get
        Set(ByVal value As Double)
            PVT_R10Total = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of R10Total, so an update to one must be paired with the other when both are
    ''' meant to change.
    ''' </summary>
    Public Property R10Rebate() As Double
        Get
            Return PVT_R10Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R10Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Opens row 11; a description set to a long or mixed-case string is kept exactly as given,
    ''' since the setter does no normalisation.
    ''' </summary>
    Public Property R11TaxDescription() As String
        Get
            Return PVT_R11TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R11TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Writing this value does not change R11Total, which stays at its last assigned figure.
    ''' </summary>
    Public Property R11CurrentYear() As Double
        Get
            Return PVT_R11CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R11CurrentYear = value
        End Set
    End Property

    Public Property R11PrevYear1st() As Double
        Get
            Return PVT_R11PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R11PrevYear1st = value
        End Set
    End Property

    Public Property R11PrevYear2nd() As Double
        Get
            Return PVT_R11PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R11PrevYear2nd = value
        End Set
    End Property

    Public Property R11PrevYear3rd() As Double
        Get
            Return PVT_R11PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R11PrevYear3rd = value
        End Set
    End Property

    Public Property R11PrevYear4th() As Double
        Get
            Return PVT_R11PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R11PrevYear4th = value
        End Set
    End Property

    Public Property R11PrevYear5th() As Double
        Get
            Return PVT_R11PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R11PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' With five previous-year slots of 20 each and R11CurrentYear 0, the parts sum to 100, yet
    ''' R11Total reports its stored value until a caller assigns 100.
    ''' </summary>
    Public Property R11Total() As Double
        Get
            Return PVT_R11Total
        End Get
        Set(ByVal value As Double)
            PVT_R11Total = value
        End Set
    End Property

    ''' <summary>
    ''' A rebate of any sign or size is stored unchanged; nothing here checks it against R11Total.
    ''' </summary>
    Public Property R11Rebate() As Double
        Get
            Return PVT_R11Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R11Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 12 begins with its description; like the other description properties, it stores the
    ''' reference it receives without copying or trimming.
    ''' </summary>
    Public Property R12TaxDescription() As String
        Get
            Return PVT_R12TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R12TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Any Double is accepted; a caller that wants, say, two decimal places must round before
    ''' assigning.
    ''' </summary>
    Public Property R12CurrentYear() As Double
        Get
            Return PVT_R12CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R12CurrentYear = value
        End Set
    End Property

    Public Property R12PrevYear1st() As Double
        Get
            Return PVT_R12PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R12PrevYear1st = value
        End Set
    End Property

    Public Property R12PrevYear2nd() As Double
        Get
            Return PVT_R12PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R12PrevYear2nd = value
        End Set
    End Property

    Public Property R12PrevYear3rd() As Double
        Get
            Return PVT_R12PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R12PrevYear3rd = value
        End Set
    End Property

    Public Property R12PrevYear4th() As Double
        Get
            Return PVT_R12PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R12PrevYear4th = value
        End Set
    End Property

    Public Property R12PrevYear5th() As Double
        Get
            Return PVT_R12PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R12PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separate from the twelve-row-group year values: editing R12PrevYear5th leaves R12Total
    ''' unchanged until it is set again.
    ''' </summary>
    Public Property R12Total() As Double
        Get
            Return PVT_R12Total
        End Get
        Set(ByVal value As Double)
            PVT_R12Total = value
        End Set
    End Property

    ''' <summary>
    ''' Reads return the stored rebate; it is not derived from R12Total at this point.
    ''' </summary>
    Public Property R12Rebate() As Double
        Get
            Return PVT_R12Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R12Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Start of row 13, which follows the shared nine-property pattern exactly.
    ''' </summary>
    Public Property R13TaxDescription() As String
        Get
            Return PVT_R13TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R13TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Setting 0 here is distinct from never setting it only in the caller's tracking; the property
    ''' records no flag of whether it was assigned.
    ''' </summary>
    Public Property R13CurrentYear() As Double
        Get
            Return PVT_R13CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R13CurrentYear = value
        End Set
    End Property

    Public Property R13PrevYear1st() As Double
        Get
            Return PVT_R13PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R13PrevYear1st = value
        End Set
    End Property

    Public Property R13PrevYear2nd() As Double
        Get
            Return PVT_R13PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R13PrevYear2nd = value
        End Set
    End Property

    Public Property R13PrevYear3rd() As Double
        Get
            Return PVT_R13PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R13PrevYear3rd = value
        End Set
    End Property

    Public Property R13PrevYear4th() As Double
        Get
            Return PVT_R13PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R13PrevYear4th = value
        End Set
    End Property

    Public Property R13PrevYear5th() As Double
        Get
            Return PVT_R13PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R13PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' If R13CurrentYear is 7 and each previous-year slot is 1, the parts total 12, but R13Total
    ''' returns 12 only when that value is written.
    ''' </summary>
    Public Property R13Total() As Double
        Get
            Return PVT_R13Total
        End Get
        Set(ByVal value As Double)
            PVT_R13Total = value
        End Set
    End Property

    ''' <summary>
    ''' Independent field; the rebate may be written before or after R13Total with the same result.
    ''' </summary>
    Public Property R13Rebate() As Double
        Get
            Return PVT_R13Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R13Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 14 opens; the description can be Nothing, an empty string or any text.
    ''' </summary>
    Public Property R14TaxDescription() As String
        Get
            Return PVT_R14TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R14TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A pass-through to PVT_R14CurrentYear with no side effects, so repeated reads cost the same
    ''' as a field access.
    ''' </summary>
    Public Property R14CurrentYear() As Double
        Get
            Return PVT_R14CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R14CurrentYear = value
        End Set
    End Property

    Public Property R14PrevYear1st() As Double
        Get
            Return PVT_R14PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R14PrevYear1st = value
        End Set
    End Property

    Public Property R14PrevYear2nd() As Double
        Get
            Return PVT_R14PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R14PrevYear2nd = value
        End Set
    End Property

    Public Property R14PrevYear3rd() As Double
        Get
            Return PVT_R14PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R14PrevYear3rd = value
        End Set
    End Property

    Public Property R14PrevYear4th() As Double
        Get
            Return PVT_R14PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R14PrevYear4th = value
        End Set
    End Property

    Public Property R14PrevYear5th() As Double
        Get
            Return PVT_R14PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R14PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' A stored figure, not a running sum; callers who edit any row 14 amount must reassign
    ''' R14Total to keep them in step.
    ''' </summary>
    Public Property R14Total() As Double
        Get
            Return PVT_R14Total
        End Get
        Set(ByVal value As Double)
            PVT_R14Total = value
        End Set
    End Property

    ''' <summary>
    ''' Written and read on its own, so it is never recalculated when R14Total changes.
    ''' </summary>
    Public Property R14Rebate() As Double
        Get
            Return PVT_R14Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R14Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Start of row 15, with the same member order as the other rows.
    ''' </summary>
    Public Property R15TaxDescription() As String
        Get
            Return PVT_R15TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R15TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A negative current-year amount is accepted; the setter does not enforce a sign.
    ''' </summary>
    Public Property R15CurrentYear() As Double
        Get
            Return PVT_R15CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R15CurrentYear = value
        End Set
    End Property

    Public Property R15PrevYear1st() As Double
        Get
            Return PVT_R15PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R15PrevYear1st = value
        End Set
    End Property

    Public Property R15PrevYear2nd() As Double
        Get
            Return PVT_R15PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R15PrevYear2nd = value
        End Set
    End Property

    Public Property R15PrevYear3rd() As Double
        Get
            Return PVT_R15PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R15PrevYear3rd = value
        End Set
    End Property

    Public Property R15PrevYear4th() As Double
        Get
            Return PVT_R15PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R15PrevYear4th = value
        End Set
    End Property

    Public Property R15PrevYear5th() As Double
        Get
            Return PVT_R15PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R15PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' With R15CurrentYear at 250 and R15PrevYear2nd at 50, the parts sum to 300, but R15Total
    ''' keeps its earlier value until 300 is assigned.
    ''' </summary>
    Public Property R15Total() As Double
        Get
            Return PVT_R15Total
        End Get
        Set(ByVal value As Double)
            PVT_R15Total = value
        End Set
    End Property

    ''' <summary>
    ''' The rebate here is stored as given, with no cap against R15Total.
    ''' </summary>
    Public Property R15Rebate() As Double
        Get
            Return PVT_R15Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R15Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 16 begins; because Visual Basic identifiers ignore case, callers can write
    ''' r16taxdescription and still reach this property.
    ''' </summary>
    Public Property R16TaxDescription() As String
        Get
            Return PVT_R16TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R16TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the current-year value for row 16 only; other rows' values are not affected.
    ''' </summary>
    Public Property R16CurrentYear() As Double
        Get
            Return PVT_R16CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R16CurrentYear = value
        End Set
    End Property

    Public Property R16PrevYear1st() As Double
        Get
            Return PVT_R16PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R16PrevYear1st = value
        End Set
    End Property

    Public Property R16PrevYear2nd() As Double
        Get
            Return PVT_R16PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R16PrevYear2nd = value
        End Set
    End Property

    Public Property R16PrevYear3rd() As Double
        Get
            Return PVT_R16PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R16PrevYear3rd = value
        End Set
    End Property

    Public Property R16PrevYear4th() As Double
        Get
            Return PVT_R16PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R16PrevYear4th = value
        End Set
    End Property

    Public Property R16PrevYear5th() As Double
        Get
            Return PVT_R16PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R16PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' R16Total returns PVT_R16Total directly, so it agrees with the row 16 year values only if a
    ''' caller keeps it in step.
    ''' </summary>
    Public Property R16Total() As Double
        Get
            Return PVT_R16Total
        End Get
        Set(ByVal value As Double)
            PVT_R16Total = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the total; nothing adjusts the rebate when R16Total is reassigned.
    ''' </summary>
    Public Property R16Rebate() As Double
        Get
            Return PVT_R16Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R16Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' Row 17 is the last numbered group and uses the same nine-member layout as rows 3 to 16.
    ''' </summary>
    Public Property R17TaxDescription() As String
        Get
            Return PVT_R17TaxDescription
        End Get
        Set(ByVal value As String)
            PVT_R17TaxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Like every amount here, a plain Double store with no validation or rounding.
    ''' </summary>
    Public Property R17CurrentYear() As Double
        Get
            Return PVT_R17CurrentYear
        End Get
        Set(ByVal value As Double)
            PVT_R17CurrentYear = value
        End Set
    End Property

    Public Property R17PrevYear1st() As Double
        Get
            Return PVT_R17PrevYear1st
        End Get
        Set(ByVal value As Double)
            PVT_R17PrevYear1st = value
        End Set
    End Property

    Public Property R17PrevYear2nd() As Double
        Get
            Return PVT_R17PrevYear2nd
        End Get
        Set(ByVal value As Double)
            PVT_R17PrevYear2nd = value
        End Set
    End Property

    Public Property R17PrevYear3rd() As Double
        Get
            Return PVT_R17PrevYear3rd
        End Get
        Set(ByVal value As Double)
            PVT_R17PrevYear3rd = value
        End Set
    End Property

    Public Property R17PrevYear4th() As Double
        Get
            Return PVT_R17PrevYear4th
        End Get
        Set(ByVal value As Double)
            PVT_R17PrevYear4th = value
        End Set
    End Property

    Public Property R17PrevYear5th() As Double
        Get
            Return PVT_R17PrevYear5th
        End Get
        Set(ByVal value As Double)
            PVT_R17PrevYear5th = value
        End Set
    End Property

    ''' <summary>
    ''' If R17CurrentYear is 60 and R17PrevYear1st is 40, the sum is 100, but R17Total reports 100
    ''' only after a caller sets it.
    ''' </summary>
    Public Property R17Total() As Double
        Get
            Return PVT_R17Total
        End Get
        Set(ByVal value As Double)
            PVT_R17Total = value
        End Set
    End Property

    ''' <summary>
    ''' The final rebate field is stored independently, and nothing cross-checks it with R17Total.
    ''' </summary>
    Public Property R17Rebate() As Double
        Get
            Return PVT_R17Rebate
        End Get
        Set(ByVal value As Double)
            PVT_R17Rebate = value
        End Set
    End Property

    ''' <summary>
    ''' A free-form String; the setter accepts any text or Nothing, so the set of allowed values
    ''' must be enforced by the caller.
    ''' </summary>
    Public Property GENDER() As String
        Get
            Return PVT_GENDER
        End Get
        Set(ByVal value As String)
            PVT_GENDER = value
        End Set
    End Property

    ''' <summary>
    ''' Names that differ only in case, such as Other1 and OTHER2, are fine, but Visual Basic
    ''' identifiers are case-insensitive, so adding a member that differs from an existing one only
    ''' by case would clash.
    ''' </summary>
    Public Property Other1() As String
        Get
            Return PVT_Other1
        End Get
        Set(ByVal value As String)
            PVT_Other1 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including Nothing or an empty string, with no link to Other1 or to any row
    ''' value.
    ''' </summary>
    Public Property OTHER2() As String
        Get
            Return PVT_OTHER2
        End Get
        Set(ByVal value As String)
            PVT_OTHER2 = value
        End Set
    End Property

End Class

' Maps each column position of an ArrearRebate record, 0 through 156, to the OleDb parameter type
' for that column, and reports how many positions there are. CurrObjOleDataType takes no argument
' and reads Pvt_Position, so its result depends on what that member holds when it is called, and a
' caller has to set the position before asking for the type. FieldCount gives the bound for
' walking the positions from 0 to FieldCount() - 1. The two members have to agree: the Select
' handles exactly the 157 positions that FieldCount reports.
Imports Utility
Imports System.Data.OleDb
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class ArrearRebate
    Inherits Entity_BaseClass

    ''' <summary>
    ''' Returns Double for numeric columns and VarChar for text columns, chosen by Pvt_Position. The
    ''' layout is regular. Position 0 is Double. Positions 1 to 153 form 17 blocks of nine, each a
    ''' VarChar followed by eight Doubles. Positions 154 to 156 are all VarChar. For example,
    ''' position 28 gives (28 - 1) Mod 9 = 0, so it opens a block and is VarChar, while 29 gives 1
    ''' and is Double.
    ''' </summary>
    Public Overrides Function CurrObjOleDataType() As System.Data.OleDb.OleDbType
        ' The result is assigned to the function name rather than returned with Return, so each
        ' Case only sets the value and control then runs on to End Function after the Select.
        Select Case Pvt_Position
            ' Position 0 stands apart from the repeating blocks: it is numeric and comes before
            ' the first text column.
            Case 0
                CurrObjOleDataType = OleDbType.Double
            ' The first block starts here, with VarChar at 1 and Doubles at 2 through 9.
            Case 1
                CurrObjOleDataType = OleDbType.VarChar
            Case 2
                CurrObjOleDataType = OleDbType.Double
            Case 3
                CurrObjOleDataType = OleDbType.Double
            Case 4
                CurrObjOleDataType = OleDbType.Double
            Case 5
                CurrObjOleDataType = OleDbType.Double
            Case 6
                CurrObjOleDataType = OleDbType.Double
            Case 7
                CurrObjOleDataType = OleDbType.Double
            Case 8
                CurrObjOleDataType = OleDbType.Double
            Case 9
                CurrObjOleDataType = OleDbType.Double
            ' The second block begins at 10 = 1 + 9, and each later block start is nine higher
            ' (19, 28, 37 and so on up to 145).
            Case 10
                CurrObjOleDataType = OleDbType.VarChar
            Case 11
                CurrObjOleDataType = OleDbType.Double
            Case 12
                CurrObjOleDataType = OleDbType.Double
            Case 13
                CurrObjOleDataType = OleDbType.Double
            Case 14
                CurrObjOleDataType = OleDbType.Double
            Case 15
                CurrObjOleDataType = OleDbType.Double
            Case 16
                CurrObjOleDataType = OleDbType.Double
            Case 17
                CurrObjOleDataType = OleDbType.Double
            Case 18
                CurrObjOleDataType = OleDbType.Double
            Case 19
                CurrObjOleDataType = OleDbType.VarChar
            Case 20
                CurrObjOleDataType = OleDbType.Double
            Case 21
                CurrObjOleDataType = OleDbType.Double
            Case 22
                CurrObjOleDataType = OleDbType.Double
            Case 23
                CurrObjOleDataType = OleDbType.Double
            Case 24
                CurrObjOleDataType = OleDbType.Double
            Case 25
                CurrObjOleDataType = OleDbType.Double
            Case 26
                CurrObjOleDataType = OleDbType.Double
            Case 27
                CurrObjOleDataType = OleDbType.Double
            Case 28
                CurrObjOleDataType = OleDbType.VarChar
            Case 29
                CurrObjOleDataType = OleDbType.Double
            Case 30
                CurrObjOleDataType = OleDbType.Double
            Case 31
                CurrObjOleDataType = OleDbType.Double
            Case 32
                CurrObjOleDataType = OleDbType.Double
            Case 33
                CurrObjOleDataType = OleDbType.Double
            Case 34
                CurrObjOleDataType = OleDbType.Double
            Case 35
                CurrObjOleDataType = OleDbType.Double
            Case 36
                CurrObjOleDataType = OleDbType.Double
            Case 37
                CurrObjOleDataType = OleDbType.VarChar
            Case 38
                CurrObjOleDataType = OleDbType.Double
            Case 39
                CurrObjOleDataType = OleDbType.Double
            Case 40
                CurrObjOleDataType = OleDbType.Double
            Case 41
                CurrObjOleDataType = OleDbType.Double
            Case 42
                CurrObjOleDataType = OleDbType.Double
            Case 43
                CurrObjOleDataType = OleDbType.Double
            Case 44
                CurrObjOleDataType = OleDbType.Double
            Case 45
                CurrObjOleDataType = OleDbType.Double
            Case 46
                CurrObjOleDataType = OleDbType.VarChar
            Case 47
                CurrObjOleDataType = OleDbType.Double
            Case 48
                CurrObjOleDataType = OleDbType.Double
            Case 49
                CurrObjOleDataType = OleDbType.Double
            Case 50
                CurrObjOleDataType = OleDbType.Double
            Case 51
                CurrObjOleDataType = OleDbType.Double
            Case 52
                CurrObjOleDataType = OleDbType.Double
            Case 53
                CurrObjOleDataType = OleDbType.Double
            Case 54
                CurrObjOleDataType = OleDbType.Double
            Case 55
                CurrObjOleDataType = OleDbType.VarChar
            Case 56
                CurrObjOleDataType = OleDbType.Double
            Case 57
                CurrObjOleDataType = OleDbType.Double
            Case 58
                CurrObjOleDataType = OleDbType.Double
            Case 59
                CurrObjOleDataType = OleDbType.Double
            Case 60
                CurrObjOleDataType = OleDbType.Double
            Case 61
                CurrObjOleDataType = OleDbType.Double
            Case 62
                CurrObjOleDataType = OleDbType.Double
            Case 63
                CurrObjOleDataType = OleDbType.Double
            Case 64
                CurrObjOleDataType = OleDbType.VarChar
            Case 65
                CurrObjOleDataType = OleDbType.Double
            Case 66
                CurrObjOleDataType = OleDbType.Double
            Case 67
                CurrObjOleDataType = OleDbType.Double
            Case 68
                CurrObjOleDataType = OleDbType.Double
            Case 69
                CurrObjOleDataType = OleDbType.Double
            Case 70
                CurrObjOleDataType = OleDbType.Double
            Case 71
                CurrObjOleDataType = OleDbType.Double
            Case 72
                CurrObjOleDataType = OleDbType.Double
            Case 73
                CurrObjOleDataType = OleDbType.VarChar
            Case 74
                CurrObjOleDataType = OleDbType.Double
            Case 75
                CurrObjOleDataType = OleDbType.Double
            Case 76
                CurrObjOleDataType = OleDbType.Double
            Case 77
                CurrObjOleDataType = OleDbType.Double
            Case 78
                CurrObjOleDataType = OleDbType.Double
            Case 79
                CurrObjOleDataType = OleDbType.Double
            Case 80
                CurrObjOleDataType = OleDbType.Double
            Case 81
                CurrObjOleDataType = OleDbType.Double
            Case 82
                CurrObjOleDataType = OleDbType.VarChar
            Case 83
                CurrObjOleDataType = OleDbType.Double
            Case 84
                CurrObjOleDataType = OleDbType.Double
            Case 85
                CurrObjOleDataType = OleDbType.Double
            Case 86
                CurrObjOleDataType = OleDbType.Double
            Case 87
                CurrObjOleDataType = OleDbType.Double
            Case 88
                CurrObjOleDataType = OleDbType.Double
            Case 89
                CurrObjOleDataType = OleDbType.Double
            Case 90
                CurrObjOleDataType = OleDbType.Double
            Case 91
                CurrObjOleDataType = OleDbType.VarChar
            Case 92
                CurrObjOleDataType = OleDbType.Double
            Case 93
                CurrObjOleDataType = OleDbType.Double
            Case 94
                CurrObjOleDataType = OleDbType.Double
            Case 95
                CurrObjOleDataType = OleDbType.Double
            Case 96
                CurrObjOleDataType = OleDbType.Double
            Case 97
                CurrObjOleDataType = OleDbType.Double
            Case 98
                CurrObjOleDataType = OleDbType.Double
            Case 99
                CurrObjOleDataType = OleDbType.Double
            Case 100
                ' Position 100 = 1 + 11 * 9 opens the twelfth block, so the text columns are still
                ' exactly nine positions apart at this point.
                CurrObjOleDataType = OleDbType.VarChar
            Case 101
                CurrObjOleDataType = OleDbType.Double
            Case 102
                CurrObjOleDataType = OleDbType.Double
            Case 103
                CurrObjOleDataType = OleDbType.Double
            Case 104
                CurrObjOleDataType = OleDbType.Double
            Case 105
                CurrObjOleDataType = OleDbType.Double
            Case 106
                CurrObjOleDataType = OleDbType.Double
            Case 107
                CurrObjOleDataType = OleDbType.Double
            Case 108
                CurrObjOleDataType = OleDbType.Double
            Case 109
                CurrObjOleDataType = OleDbType.VarChar
            Case 110
                CurrObjOleDataType = OleDbType.Double
            Case 111
                CurrObjOleDataType = OleDbType.Double
            Case 112
                CurrObjOleDataType = OleDbType.Double
            Case 113
                CurrObjOleDataType = OleDbType.Double
            Case 114
                CurrObjOleDataType = OleDbType.Double
            Case 115
                CurrObjOleDataType = OleDbType.Double
            Case 116
                CurrObjOleDataType = OleDbType.Double
            Case 117
                CurrObjOleDataType = OleDbType.Double
            Case 118
                CurrObjOleDataType = OleDbType.VarChar
            Case 119
                CurrObjOleDataType = OleDbType.Double
            Case 120
                CurrObjOleDataType = OleDbType.Double
            Case 121
                CurrObjOleDataType = OleDbType.Double
            Case 122
                CurrObjOleDataType = OleDbType.Double
            Case 123
                CurrObjOleDataType = OleDbType.Double
            Case 124
                CurrObjOleDataType = OleDbType.Double
            Case 125
                CurrObjOleDataType = OleDbType.Double
            Case 126
                CurrObjOleDataType = OleDbType.Double
            Case 127
                CurrObjOleDataType = OleDbType.VarChar
            Case 128
                CurrObjOleDataType = OleDbType.Double
            Case 129
                CurrObjOleDataType = OleDbType.Double
            Case 130
                CurrObjOleDataType = OleDbType.Double
            Case 131
                CurrObjOleDataType = OleDbType.Double
            Case 132
                CurrObjOleDataType = OleDbType.Double
            Case 133
                CurrObjOleDataType = OleDbType.Double
            Case 134
                CurrObjOleDataType = OleDbType.Double
            Case 135
                CurrObjOleDataType = OleDbType.Double
            Case 136
                CurrObjOleDataType = OleDbType.VarChar
            Case 137
                CurrObjOleDataType = OleDbType.Double
            Case 138
                CurrObjOleDataType = OleDbType.Double
            Case 139
                CurrObjOleDataType = OleDbType.Double
            Case 140
                CurrObjOleDataType = OleDbType.Double
            Case 141
                CurrObjOleDataType = OleDbType.Double
            Case 142
                CurrObjOleDataType = OleDbType.Double
            Case 143
                CurrObjOleDataType = OleDbType.Double
            Case 144
                CurrObjOleDataType = OleDbType.Double
            ' Position 145 = 1 + 16 * 9 opens the seventeenth and last nine-wide block, whose
            ' Doubles run through 153.
            Case 145
                CurrObjOleDataType = OleDbType.VarChar
            Case 146
                CurrObjOleDataType = OleDbType.Double
            Case 147
                CurrObjOleDataType = OleDbType.Double
            Case 148
                CurrObjOleDataType = OleDbType.Double
            Case 149
                CurrObjOleDataType = OleDbType.Double
            Case 150
                CurrObjOleDataType = OleDbType.Double
            Case 151
                CurrObjOleDataType = OleDbType.Double
            Case 152
                CurrObjOleDataType = OleDbType.Double
            Case 153
                CurrObjOleDataType = OleDbType.Double
            ' The block pattern ends at 153. From 154 on, every position is VarChar, so 155 and
            ' 156 break the nine-step rhythm and would be misplaced by a formula built on it.
            Case 154
                CurrObjOleDataType = OleDbType.VarChar
            Case 155
                CurrObjOleDataType = OleDbType.VarChar
            Case 156
                CurrObjOleDataType = OleDbType.VarChar
            ' This branch is reached for any Pvt_Position outside 0 to 156, including negative
            ' values. Adding a column means adding a Case above and raising FieldCount at the same
            ' time.
            Case Else
                CurrObjOleDataType = ""
        End Select
    End Function

    ''' <summary>
    ''' Reports the number of column positions CurrObjOleDataType handles: 157, for positions 0 to
    ''' 156. A loop from 0 to FieldCount() - 1 therefore visits each mapped Case once.
    ''' </summary>
    Public Function FieldCount() As Integer
        Try
            ' This constant has to equal the highest Case number plus one. If a Case is added or
            ' removed without changing it, loops bounded by FieldCount either skip the new
            ' position or land in Case Else.
            Return 157
        Catch ex As Exception
            ' Zero is the value handed back if the Try block throws, and a caller would see it as
            ' an entity with no columns.
            Return 0
        End Try
    End Function

End Class

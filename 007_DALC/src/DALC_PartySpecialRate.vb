' Reads and writes rows of the PartySpecialRate table for one fiscal year and database. Each call
' goes to DBTransactionAccess or DBTransactionMySQL, depending on DALC_GlobalVar.ConnectionType.
' Insert and Update walk an ArrayList of Entity_PartySpecialRate items, make one database call per
' item, and report any exception as False instead of raising it. Getdata fetches the whole table
' through GetDataTDS and passes the first DataTable to ConvertPartySpecialRate, which builds one
' entity per row. Results come back wrapped twice: an outer list holding a single inner list of
' entities.
Imports Entity
<Serializable()> _
Public Class DALC_PartySpecialRate


#Region "Variable Decalarations"

    ''' <summary>
    ''' Both helpers are created afresh at the start of Insert and Update, while Getdata declares
    ''' locals of the same names, so these fields carry nothing useful from one call to the next.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    ''' <summary>
    ''' Written by Getdata just before its query is registered in the hashtable.
    ''' </summary>
    Dim strSQL As String
#End Region

#Region "Methods Declarations"

#Region "Data Manipulation Methods"

    ''' -----------------------------------------------------------------------------
    ''' Function	    : Insert
    ''' Description     : This is the function that is used to Insert New PartySpecialRate Details
    ''' Returns	        : A Boolean Value indicating the operation success or failure
    ''' Arguments       : "alist_PartySpecialRate" ArrayList containing the PartySpecialRate to Inserted
    ''' -----------------------------------------------------------------------------
    Public Function Insert(ByVal Fyear As Integer, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean

        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim obj_Entity_PartySpecialRate As Entity_PartySpecialRate
        ' Stays True unless an exception leaves the loop. If ConnectionType is neither MSAccess
        ' nor MySQL, no branch runs and the method still returns True, even for a non-empty list.
        Dim mbol_Result As Boolean = True
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim ienum_PartySpecialRate As IEnumerator = alist_PartySpecialRate.GetEnumerator
                ' One InsertQueryTDS call per list item, in list order. The first exception ends
                ' the loop, and items already handed over before it are not undone by this method.
                While ienum_PartySpecialRate.MoveNext
                    obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
                    ' Replaces the instance created on the line above. An item that is not an
                    ' Entity_PartySpecialRate makes CType throw InvalidCastException, which the
                    ' Catch turns into False.
                    obj_Entity_PartySpecialRate = CType(ienum_PartySpecialRate.Current, Entity_PartySpecialRate)
                    ' A new empty ArrayList is passed on each call, so nothing gathered for one
                    ' item reaches the next.
                    Dim alist As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alist, obj_Entity_PartySpecialRate, "PartySpecialRate", Fyear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim ienum_PartySpecialRate As IEnumerator = alist_PartySpecialRate.GetEnumerator
                While ienum_PartySpecialRate.MoveNext
                    obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
                    obj_Entity_PartySpecialRate = CType(ienum_PartySpecialRate.Current, Entity_PartySpecialRate)
                    Dim alist As New ArrayList
                    obj_DBTransactionMySql.InsertQueryTDS(alist, obj_Entity_PartySpecialRate, "PartySpecialRate", Fyear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        End If
        Return mbol_Result
    End Function

    Public Function Update(ByVal FYear As Integer, ByVal alist_PartySpecialRate As ArrayList, ByVal DatabaseName As String) As Boolean

        Dim mbol_Result As Boolean = True
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim aListForNULL As ArrayList
        Dim obj_Entity_PartySpecialRate As Entity_PartySpecialRate
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim ienum_PartySpecialRate As IEnumerator = alist_PartySpecialRate.GetEnumerator
                While ienum_PartySpecialRate.MoveNext
                    obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
                    obj_Entity_PartySpecialRate = CType(ienum_PartySpecialRate.Current, Entity_PartySpecialRate)
                    ' Rebuilt for every entity, naming Slno and PartyID, and handed to
                    ' UpdateQueryTDS_MultiColumn together with that entity.
                    aListForNULL = New ArrayList
                    aListForNULL.Add("Slno")
                    aListForNULL.Add("PartyID")
                    Dim StrWhere As String
                    ' Selects the row for this entity's section and party. Single quotes in
                    ' SectionName are doubled so they stay inside the SQL string literal, while
                    ' PartyID is appended as written. For SectionName 194'C and PartyID 12 the
                    ' clause is SectionName='194''C' and PartyID=12.
                    StrWhere = "SectionName='" & Replace(obj_Entity_PartySpecialRate.SectionName, "'", "''") & "' and PartyID=" & obj_Entity_PartySpecialRate.PartyID & ""
                    obj_DBTransactionAccess.UpdateQueryTDS_MultiColumn(StrWhere, aListForNULL, obj_Entity_PartySpecialRate, "PartySpecialRate", FYear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim ienum_PartySpecialRate As IEnumerator = alist_PartySpecialRate.GetEnumerator
                While ienum_PartySpecialRate.MoveNext
                    obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
                    obj_Entity_PartySpecialRate = CType(ienum_PartySpecialRate.Current, Entity_PartySpecialRate)
                    aListForNULL = New ArrayList
                    aListForNULL.Add("Slno")
                    aListForNULL.Add("PartyID")
                    Dim StrWhere As String
                    ' Built exactly as in the Access branch, so both back ends match rows on the
                    ' same section and party.
                    StrWhere = "SectionName='" & Replace(obj_Entity_PartySpecialRate.SectionName, "'", "''") & "' and PartyID=" & obj_Entity_PartySpecialRate.PartyID & ""
                    obj_DBTransactionMySql.UpdateQueryTDS_MultiColumn(StrWhere, aListForNULL, obj_Entity_PartySpecialRate, "PartySpecialRate", FYear, DatabaseName)
                End While

            Catch exp As Exception
                mbol_Result = False
            End Try
        End If
        Return mbol_Result
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function	    : Getdata
    ''' Description     : This is the function that is used to Getdata of PartySpecialRate Table
    ''' Returns	        : ArrayList
    ''' Arguments       : 
    ''' -----------------------------------------------------------------------------
    Public Function Getdata(ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_Main As New ArrayList
        Dim HT As New Hashtable
        Dim DS As DataSet
        Try
            strSQL = "Select * from PartySpecialRate"
            ' GetDataTDS receives queries keyed by name. Here the single entry maps
            ' PartySpecialRate to a query for all rows, with no filter, and the year travels only
            ' as the FYear argument.
            HT.Add("PartySpecialRate", strSQL)
            DS = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS = obj_DBTransactionAccess.GetDataTDS(HT, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                DS = obj_DBTransactionMySql.GetDataTDS(HT, FYear, DatabaseName)
            End If

            ' If ConnectionType matched neither branch, DS is still the empty DataSet from above
            ' and Tables(0) throws. This empty Catch then lets the method return an outer list
            ' with no inner list.
            Try
                alist = ConvertPartySpecialRate(DS.Tables(0))
                alist_Main.Add(alist)
            Catch exp As Exception
            End Try
            Return alist_Main
        Catch exp As Exception
            ' Rethrows with the original stack trace. Only failures while building the query or
            ' inside GetDataTDS reach here, because the table lookup has its own Catch.
            Throw
        End Try
    End Function

#End Region

#Region "Utility Methods"

    ''' -----------------------------------------------------------------------------
    ''' Function	    : ConvertPartySpecialRate
    ''' Description     : This Converts a Datatable To PartySpecialRate Entities 
    ''' Returns	        : Filled PartySpecialRate Entities
    ''' Arguments       : DT : DataTable to be converted
    ''' -----------------------------------------------------------------------------
    Private Function ConvertPartySpecialRate(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim Obj_Entity_PartySpecialRate As Entity_PartySpecialRate
        Try
            Dim DR As DataRow
            ' Each row becomes one entity filled by DataSetToEntity, kept in row order.
            For Each DR In DT.Rows
                Obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
                Obj_Entity_PartySpecialRate.DataSetToEntity(DR)
                alist.Add(Obj_Entity_PartySpecialRate)
            Next
            Return alist
        Catch exp As Exception
            ' On a failing row, conversion stops and one blank entity is appended after those
            ' already built. With three rows where the third fails, the list holds two filled
            ' entities and one blank, so a failure always yields a non-empty list.
            Obj_Entity_PartySpecialRate = New Entity_PartySpecialRate
            alist.Add(Obj_Entity_PartySpecialRate)
            Return alist
        End Try
    End Function

#End Region

#End Region

End Class

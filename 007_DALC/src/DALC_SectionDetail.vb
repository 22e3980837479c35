' Inserts, updates and reads SectionDetail rows for a fiscal year and database. Each call goes
' through DBTransactionAccess or DBTransactionMySQL, picked by DALC_GlobalVar.ConnectionType.
' Insert and Update take an ArrayList of Entity_SectionDetail items, make one database call per
' item, and turn any exception into a False result. Update applies a single caller-supplied where
' clause to every item, so the caller alone decides which rows are touched. Getdata reads the
' whole table, and ConvertSectionDetail maps each row to an entity returned inside a one-element
' outer list.
Imports Entity
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
<Serializable()> _
Public Class DALC_SectionDetail

#Region "Variable Decalarations"

    ''' <summary>
    ''' Reassigned at the start of Insert and Update, while Getdata uses locals of the same name, so
    ''' no helper is kept between calls.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL

    ''' <summary>
    ''' Set by Getdata to the text of its only query.
    ''' </summary>
    Dim strSQL As String
#End Region

#Region "Methods Declarations"

#Region "Data Manipulation Methods"

    ''' -----------------------------------------------------------------------------
    ''' Function	    : Insert
    ''' Description     : This is the function that is used to Insert New SectionDetail Details
    ''' Returns	        : A Boolean Value indicating the operation success or failure
    ''' Arguments       : "alist_SectionDetail" ArrayList containing the SectionDetail to Inserted
    ''' -----------------------------------------------------------------------------
    Public Function Insert(ByVal Fyear As Integer, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        ' Stays True unless an exception leaves the loop. With a ConnectionType that is neither
        ' MSAccess nor MySQL, nothing is inserted and True is still returned.
        Dim mbol_Result As Boolean = True
        Dim obj_Entity_SectionDetail As Entity_SectionDetail
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim ienum_SectionDetail As IEnumerator = alist_SectionDetail.GetEnumerator
                ' The first failing item ends the loop, and items inserted before it are not
                ' reversed by this method.
                While ienum_SectionDetail.MoveNext
                    obj_Entity_SectionDetail = New Entity_SectionDetail
                    ' A list element that is not an Entity_SectionDetail makes CType throw, and
                    ' the Catch converts that into False. The instance created above is simply
                    ' discarded.
                    obj_Entity_SectionDetail = CType(ienum_SectionDetail.Current, Entity_SectionDetail)
                    Dim alist As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(alist, obj_Entity_SectionDetail, "SectionDetail", Fyear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim ienum_SectionDetail As IEnumerator = alist_SectionDetail.GetEnumerator
                While ienum_SectionDetail.MoveNext
                    obj_Entity_SectionDetail = New Entity_SectionDetail
                    obj_Entity_SectionDetail = CType(ienum_SectionDetail.Current, Entity_SectionDetail)
                    Dim alist As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(alist, obj_Entity_SectionDetail, "SectionDetail", Fyear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        End If
        Return mbol_Result
    End Function

    ''' <summary>
    ''' StrWhere is used unchanged for every entity in the list, and nothing here escapes quotes in
    ''' it. The caller must therefore supply a complete, correctly quoted condition.
    ''' </summary>
    Public Function Update(ByVal StrWhere As String, ByVal Fyear As Integer, ByVal alist_SectionDetail As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim acoll_ForNull As ArrayList
        Dim mbol_Result As Boolean = True
        Dim obj_Entity_SectionDetail As Entity_SectionDetail
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim ienum_SectionDetail As IEnumerator = alist_SectionDetail.GetEnumerator
                While ienum_SectionDetail.MoveNext
                    obj_Entity_SectionDetail = New Entity_SectionDetail
                    obj_Entity_SectionDetail = CType(ienum_SectionDetail.Current, Entity_SectionDetail)
                    ' Rebuilt per entity, naming only PartyID, then handed to
                    ' UpdateQueryTDS_MultiColumn with the entity.
                    acoll_ForNull = New ArrayList
                    acoll_ForNull.Add("PartyID")
                    obj_DBTransactionAccess.UpdateQueryTDS_MultiColumn(StrWhere, acoll_ForNull, obj_Entity_SectionDetail, "SectionDetail", Fyear, DatabaseName)
                End While
            Catch exp As Exception
                mbol_Result = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim ienum_SectionDetail As IEnumerator = alist_SectionDetail.GetEnumerator
                While ienum_SectionDetail.MoveNext
                    obj_Entity_SectionDetail = New Entity_SectionDetail
                    obj_Entity_SectionDetail = CType(ienum_SectionDetail.Current, Entity_SectionDetail)
                    acoll_ForNull = New ArrayList
                    acoll_ForNull.Add("PartyID")
                    obj_DBTransactionMySQL.UpdateQueryTDS_MultiColumn(StrWhere, acoll_ForNull, obj_Entity_SectionDetail, "SectionDetail", Fyear, DatabaseName)
                End While

            Catch exp As Exception
                mbol_Result = False
            End Try
        End If
        ' False only if an exception ended a loop. An unmatched ConnectionType updates nothing and
        ' returns True.
        Return mbol_Result
    End Function

    ''' -----------------------------------------------------------------------------
    ''' Function	    : Getdata
    ''' Description     : This is the function that is used to Getdata of SectionDetail Table
    ''' Returns	        : ArrayList
    ''' Arguments       : 
    ''' -----------------------------------------------------------------------------
    Public Function Getdata(ByVal Fyear As Integer, ByVal DatabaseName As String) As ArrayList

        Dim alist As New ArrayList
        Dim alist_Main As New ArrayList
        Dim HT As New Hashtable
        Dim DS As DataSet
        Try
            strSQL = "Select * from SectionDetail"
            ' The hashtable pairs the table name with a query for every row. The SQL has no filter
            ' on Fyear, which reaches GetDataTDS only as a separate argument.
            HT.Add("SectionDetail", strSQL)
            DS = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS = obj_DBTransactionAccess.GetDataTDS(HT, Fyear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                DS = obj_DBTransactionMySQL.GetDataTDS(HT, Fyear, DatabaseName)
            End If

            ' With an unmatched ConnectionType, DS is the empty DataSet created above and
            ' Tables(0) throws. This empty Catch then returns an outer list with no inner list.
            Try
                alist = ConvertSectionDetail(DS.Tables(0))
                alist_Main.Add(alist)
            Catch exp As Exception

            End Try
            Return alist_Main
        Catch exp As Exception
            ' Failures from GetDataTDS or earlier reach the caller with the original stack trace.
            Throw
        End Try
    End Function

#End Region

#Region "Utility Methods"

    ''' -----------------------------------------------------------------------------
    ''' Function	    : ConvertSectionDetail
    ''' Description     : This Converts a Datatable To SectionDetail Entities 
    ''' Returns	        : Filled SectionDetail Entities
    ''' Arguments       : DT : DataTable to be converted
    ''' -----------------------------------------------------------------------------
    Private Function ConvertSectionDetail(ByVal DT As DataTable) As ArrayList

        Dim alist As New ArrayList
        Dim Obj_Entity_SectionDetail As Entity_SectionDetail
        Try
            Dim DR As DataRow
            For Each DR In DT.Rows
                Obj_Entity_SectionDetail = New Entity_SectionDetail
                Obj_Entity_SectionDetail.DataSetToEntity(DR)
                alist.Add(Obj_Entity_SectionDetail)
            Next
            Return alist
        Catch exp As Exception
            ' A row that fails to convert ends the loop. Earlier entities are kept and one blank
            ' Entity_SectionDetail is appended, so two good rows followed by a bad one give three
            ' entries, the last one blank.
            Obj_Entity_SectionDetail = New Entity_SectionDetail

            alist.Add(Obj_Entity_SectionDetail)

            Return alist
        End Try
    End Function
#End Region

#End Region

End Class

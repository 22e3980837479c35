' Reads, inserts and deletes ProfessionalTax rows identified by an assessee ID together with a
' head ID. Each call is routed to DBTransactionAccess or DBTransactionMySQL by
' DALC_GlobalVar.ConnectionType. GetDataProfessionalTax and DeleteProfessionalTax build the same
' two-column filter from their integer arguments. Reads are converted row by row into
' Entity.ProfessionalTax objects by ConvertProfessionalTax. InsertProfessionalTax issues one
' insert per list item and reports failure as False.
Imports Entity
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class DALC_ProfessionalTax

#Region "Variable Declarations"
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim strSQL As String
#End Region

#Region "Method Declarations"

#Region "Data Manipulations Method"

    Public Function GetDataProfessionalTax(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_Main As New ArrayList
        Dim HT As New Hashtable
        Dim DS As DataSet
        Try
            ' Both IDs are integers appended directly. EmployeeID 7 with HeadID 3 gives Select *
            ' from ProfessionalTax where AssesseeId=7 and HeadId=3, the same filter
            ' DeleteProfessionalTax uses.
            strSQL = "Select * from ProfessionalTax where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
            HT.Add("ProfessionalTax", strSQL)
            DS = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS = obj_DBTransactionAccess.GetDataTDS(HT, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                DS = obj_DBTransactionMySQL.GetDataTDS(HT, FYear, DatabaseName)
            End If

            ' A failure to reach the first table is swallowed, for example the empty DataSet left
            ' when ConnectionType matched no branch. The outer list is then returned empty.
            Try
                alist = ConvertProfessionalTax(DS.Tables(0))
                alist_Main.Add(alist)
            Catch exp As Exception
            End Try
            Return alist_Main
        Catch exp As Exception
            ' Errors raised before the table lookup, including those from GetDataTDS, propagate to
            ' the caller with their stack trace.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Stops at the first exception and returns False. True requires every item to be inserted, and
    ''' an unmatched ConnectionType reaches End Function, returning the default False.
    ''' </summary>
    Public Function InsertProfessionalTax(ByVal FYear As Integer, ByVal alist_ProfessionalTax As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim obj_ProfessionalTax As Entity.ProfessionalTax
                Dim ienum_ProfessionalTax As IEnumerator = alist_ProfessionalTax.GetEnumerator
                While ienum_ProfessionalTax.MoveNext
                    Dim alist As New ArrayList
                    obj_ProfessionalTax = New Entity.ProfessionalTax
                    ' CType replaces the new instance. A list element of another type throws and
                    ' is reported as False.
                    obj_ProfessionalTax = CType(ienum_ProfessionalTax.Current, Entity.ProfessionalTax)
                    obj_DBTransactionAccess.InsertQueryTDS(alist, obj_ProfessionalTax, "ProfessionalTax", FYear, DatabaseName)

                End While
                Return True
            Catch exp As Exception
                Return False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim obj_ProfessionalTax As Entity.ProfessionalTax
                Dim ienum_ProfessionalTax As IEnumerator = alist_ProfessionalTax.GetEnumerator
                While ienum_ProfessionalTax.MoveNext
                    Dim alist As New ArrayList
                    obj_ProfessionalTax = New Entity.ProfessionalTax
                    obj_ProfessionalTax = CType(ienum_ProfessionalTax.Current, Entity.ProfessionalTax)
                    obj_DBTransactionMySQL.InsertQueryTDS(alist, obj_ProfessionalTax, "ProfessionalTax", FYear, DatabaseName)

                End While
                Return True
            Catch exp As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns DeleteQueryTDS's result. An exception is swallowed, and because no Return is reached
    ''' the function yields False.
    ''' </summary>
    Public Function DeleteProfessionalTax(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            ' Built once before the branch, so both back ends delete exactly the rows
            ' GetDataProfessionalTax would read for the same two IDs.
            strSQL = "delete from ProfessionalTax where AssesseeID=" & EmployeeID & " and HeadId=" & HeadID
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch exp As Exception
        End Try
    End Function

#End Region

#Region "Utility Methods"

    Private Function ConvertProfessionalTax(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj_ProfessionalTax As Entity.ProfessionalTax
        Try
            Dim DR As DataRow

            For Each DR In DT.Rows
                obj_ProfessionalTax = New Entity.ProfessionalTax
                obj_ProfessionalTax.DataSetToEntity(DR)
                alist.Add(obj_ProfessionalTax)
            Next
            Return alist
        Catch exp As Exception
            ' After a failing row, the entities already built stay in the list and one blank
            ' ProfessionalTax is added, so a failure never yields an empty list.
            obj_ProfessionalTax = New Entity.ProfessionalTax

            alist.Add(obj_ProfessionalTax)

            Return alist
        End Try

    End Function
#End Region

#End Region

End Class

' Reads, inserts and deletes CustomizeHead rows for one assessee, head and parent, sending each
' call through DBTransactionAccess or DBTransactionMySQL according to ConnectionType. Reads and
' deletes match AStartDate against FYear + 1, and FYear is also handed to the transaction class
' along with DatabaseName. A read turns the first returned table into entities through
' ConvertCustomizeHead and wraps that list in an outer list. The strSQL field holds whichever
' statement this instance built last.
Imports System
Imports System.Data
Imports Entity
Imports System.Data.OleDb

Public Class DALC_CustomizeHead
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    ''' <summary>
    ''' Each select or delete call on this instance rebuilds this field before using it.
    ''' </summary>
    Dim strSQL As String

#Region "Select Query"
    Public Function GetDataCustomizeHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist_CustomizeHead As New ArrayList()
        Dim alist_Totalist_CustomizeHead As New ArrayList()
        Dim HTCustomizeHead As New Hashtable()
        Try

            ' Arithmetic binds tighter than &, so FYear + 1 is added before concatenation:
            ' EmployeeID 12, HeadID 3, ParentID 0 and FYear 2023 give AssesseeId=12 and HeadId=3
            ' and parentID=0 and AStartDate=2024.
            strSQL = "Select * from CustomizeHead where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID & " and parentID=" & ParentID & " and AStartDate=" & FYear + 1


            HTCustomizeHead.Add("CustomizeHead", strSQL)

            Dim CustomizeHeadDataSet As New DataSet()

            ' If ConnectionType matches neither value, the empty DataSet above stays in place, and
            ' Tables(0) below then throws.
            If ConnectionType = ConType.MSAccess Then

                obj_DBTransactionAccess = New DBTransactionAccess()

                CustomizeHeadDataSet = obj_DBTransactionAccess.GetDataTDS(HTCustomizeHead, FYear, DatabaseName)


            ElseIf ConnectionType = ConType.MySQL Then
                obj_DBTransactionMySQL = New DBTransactionMySQL()
                CustomizeHeadDataSet = obj_DBTransactionMySQL.GetDataTDS(HTCustomizeHead, FYear, DatabaseName)
            End If

            ' A conversion failure, including a set with no tables, is swallowed here, so the
            ' outer list comes back empty instead of holding one inner list.
            Try
                alist_CustomizeHead = ConvertCustomizeHead(CustomizeHeadDataSet.Tables(0))
                alist_Totalist_CustomizeHead.Add(alist_CustomizeHead)
            Catch ex As Exception
            End Try

            ' On success the outer list has exactly one element, the inner list of entities. An
            ' exception before this point reaches the outer Catch, which has no Return, so the
            ' caller gets Nothing.
            Return alist_Totalist_CustomizeHead
        Catch ex As Exception

        End Try

    End Function
#End Region


#Region "INSERT Query"
    ''' <summary>
    ''' Returns True when every entity is inserted. A failed DirectCast or insert ends the loop and
    ''' returns False, and earlier entities have already gone to InsertQueryTDS.
    ''' </summary>
    Public Function InsertCustomizeHead(ByVal FYear As Integer, ByVal alist_CustomizeHead As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both transaction objects are built on every call, but only the one matching
        ' ConnectionType is used. If neither matches, no branch runs and the function ends with
        ' False, the Boolean default.
        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()
        Dim entCustomizeHead As CustomizeHead
        If ConnectionType = ConType.MSAccess Then

            Try
                Dim enumerate_alist_CustomizeHead As IEnumerator = alist_CustomizeHead.GetEnumerator()
                While enumerate_alist_CustomizeHead.MoveNext()
                    ' Each entity goes to InsertQueryTDS together with its own new, empty list.
                    Dim alist_TDSData As New ArrayList()
                    entCustomizeHead = New CustomizeHead()
                    entCustomizeHead = DirectCast(enumerate_alist_CustomizeHead.Current, CustomizeHead)
                    obj_DBTransactionAccess.InsertQueryTDS(alist_TDSData, entCustomizeHead, "CustomizeHead", FYear, DatabaseName)
                End While
                Return True

            Catch ex As Exception
                Return False
            End Try

        ElseIf ConnectionType = ConType.MySQL Then

            Try
                Dim enumerate_alist_CustomizeHead As IEnumerator = alist_CustomizeHead.GetEnumerator()
                While enumerate_alist_CustomizeHead.MoveNext()
                    ' This is the same loop as the Access branch, except that it sends each entity
                    ' to DBTransactionMySQL.
                    Dim alist_TDSData As New ArrayList()
                    entCustomizeHead = New CustomizeHead()
                    entCustomizeHead = DirectCast(enumerate_alist_CustomizeHead.Current, CustomizeHead)
                    obj_DBTransactionMySQL.InsertQueryTDS(alist_TDSData, entCustomizeHead, "CustomizeHead", FYear, DatabaseName)
                End While
                Return True

            Catch ex As Exception
                Return False
            End Try

        End If

    End Function
#End Region

#Region "DELETE Query"
    Public Function DeleteCustomizeHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' This uses the same filter as the select, so FYear 2023 removes rows with
                ' astartdate=2024 for that assessee, head and parent.
                strSQL = "delete  from customizehead where assesseeid=" & EmployeeID & " and headid=" & HeadID & " and astartdate=" & FYear + 1 & " and parentID=" & ParentID
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' The function returns whatever DeleteQueryTDS reports. An exception, or a
                ' ConnectionType matching neither branch, makes it end with False.
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                strSQL = "delete  from customizehead where assesseeid=" & EmployeeID & " and headid=" & HeadID & " and astartdate=" & FYear + 1 & " and parentID=" & ParentID
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Data Convert Function..."
    ''' <summary>
    ''' When a row fails, the exception is passed on to the caller and no list is returned.
    ''' </summary>
    Private Function ConvertCustomizeHead(ByVal DT As DataTable) As ArrayList
        Dim CustomizeHead_ArrayList As New ArrayList()

        Dim RowCustomizeHead As CustomizeHead
        Try
            ' Rows become entities in table order, each filled by its own DataSetToEntity call; an
            ' empty table yields an empty list.
            For Each DR As DataRow In DT.Rows
                RowCustomizeHead = New CustomizeHead()
                RowCustomizeHead.DataSetToEntity(DR)
                CustomizeHead_ArrayList.Add(RowCustomizeHead)
            Next
            Return CustomizeHead_ArrayList
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

End Class

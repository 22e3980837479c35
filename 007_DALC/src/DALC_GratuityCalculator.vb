' Stores, removes and reads gratuity-calculator rows for one employee. Each operation goes to the
' Access or MySQL transaction class chosen by DALC_GlobalVar.ConnectionType. Reads put their query
' in a Hashtable under the key "GratuityCalculator" and fetch it through GetDataTDS;
' ConvertGratuityCalculator then turns each returned row into a GratuityCalculator entity. Insert
' and delete swallow errors and report failure as False, while reads rethrow them.
Imports System.Data.oledb
Imports System.Data.sqlclient
Imports Entity
Imports Express.DBTransactionAccess
Public Class DALC_GratuityCalculator

    ''' <summary>
    ''' Recreated on every InsertGratuityCalculator call; the other methods build their own local
    ''' transaction objects.
    ''' </summary>
    Private obj_DBTransactionAccess As DBTransactionAccess
    Private obj_DBTransactionMySQL As DBTransactionMySQL
    Private strSQL As String
    ''' <summary>
    ''' Inserts each list item through InsertQueryTDS with an empty parameter list and the
    ''' "GratuityCalculator" table name. Returns True once the whole list is done, including an
    ''' empty list. An exception, such as an item that is not a GratuityCalculator, ends the loop
    ''' and leaves the result False; earlier items are not undone here. An unrecognized
    ''' ConnectionType also yields False.
    ''' </summary>
    Function InsertGratuityCalculator(ByVal FYear As Integer, ByVal alist_GratuityCalculator As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim obj_HeadOptionsEntity As GratuityCalculator
            Try
                For Each obj_HeadOptionsEntity In alist_GratuityCalculator
                    Dim parameterList As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(parameterList, obj_HeadOptionsEntity, "GratuityCalculator", FYear, DatabaseName)
                Next
                InsertGratuityCalculator = True
            Catch ex As Exception
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then

            Dim obj_HeadOptionsEntity As GratuityCalculator
            Try
                For Each obj_HeadOptionsEntity In alist_GratuityCalculator
                    Dim parameterList As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(parameterList, obj_HeadOptionsEntity, "GratuityCalculator", FYear, DatabaseName)
                Next
                InsertGratuityCalculator = True
            Catch ex As Exception
            End Try

        End If
    End Function

    ''' <summary>
    ''' Removes every GratuityCalculator row whose AccesseeId equals EmployeeID; the filter has no
    ''' HeadID term. Errors are swallowed, and the result is then False.
    ''' </summary>
    Function DeleteGratuityCalculator(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim TDS_DB As New DBTransactionAccess

                strSQL = "delete from GratuityCalculator where AccesseeId=" & EmployeeID & " "

                DeleteGratuityCalculator = TDS_DB.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim TDS_DB As New DBTransactionMySQL

                strSQL = "delete from GratuityCalculator where AccesseeId=" & EmployeeID & " "

                DeleteGratuityCalculator = TDS_DB.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns an outer ArrayList holding one element, the list of entities; three matching rows
    ''' give an outer Count of 1 whose element has 3 items. Errors are rethrown. With an
    ''' unrecognized ConnectionType the DataSet has no tables, so Tables(0) throws.
    ''' </summary>
    Function GetDataGratuityCalculator(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As System.Collections.ArrayList
        Dim listGratuityCalculator As New ArrayList
        Dim alist_FinalDictionary As New System.Collections.ArrayList
        Dim hstData As New Hashtable
        Try

            Dim dsGetData As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                strSQL = "Select * from GratuityCalculator where Accesseeid=" & EmployeeID & " "
                hstData.Add("GratuityCalculator", strSQL)
                Dim PRServer_DB As New DBTransactionAccess
                dsGetData = PRServer_DB.GetDataTDS(hstData, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then

                strSQL = "Select * from GratuityCalculator where Accesseeid=" & EmployeeID & " "
                hstData.Add("GratuityCalculator", strSQL)
                Dim PRServer_DB As New DBTransactionMySQL
                dsGetData = PRServer_DB.GetDataTDS(hstData, FYear, DatabaseName)
            End If

            Try
                listGratuityCalculator = ConvertGratuityCalculator(dsGetData.Tables(0))
                alist_FinalDictionary.Add(listGratuityCalculator)
            Catch ex As Exception
                Throw
            End Try


            GetDataGratuityCalculator = alist_FinalDictionary
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function ConvertGratuityCalculator(ByVal DT As DataTable) As ArrayList
        Dim alist_FinalHeadOptions As New ArrayList
        Dim obj_GratuityCalculator As GratuityCalculator
        Try

            ' DataSetToEntity fills each new entity from its row, so the result keeps the table's
            ' row order.
            For Each Row As DataRow In DT.Rows
                obj_GratuityCalculator = New GratuityCalculator
                obj_GratuityCalculator.DataSetToEntity(Row)
                alist_FinalHeadOptions.Add(obj_GratuityCalculator)
            Next
            Return alist_FinalHeadOptions
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class

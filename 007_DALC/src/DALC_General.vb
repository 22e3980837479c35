' Gives callers one entry point for raw SQL statements, scalar reads, statement batches and keyed
' queries. Each call is forwarded to DBTransactionAccess or DBTransactionMySQL according to the
' shared ConnectionType. Most methods also choose between a main-database method and a
' per-company, per-year method by comparing the trimmed, upper-cased DatabaseName with fixed
' names. Access names carry the .mdb extension and MySQL names do not. GetMaxID and Get_ColumnSize
' reduce a query to one integer and fall back to 0 on the errors they catch.
Imports System.Collections

<Serializable()> _
Public Class DALC_General

	''' <summary>
	''' Set only by GetMaxID; holds the last query it ran.
	''' </summary>
	Private strSQL As String
	Private ds As DataSet

	Sub New()
	End Sub


	''' <summary>
	''' Get All Table Names of the main or the company database
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetAllTableNameInDS(ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
		Dim ds As New DataSet
		' This method uses the Access transaction class whatever ConnectionType is.
		Dim objDBTrans As New DBTransactionAccess

		' Matching ignores case and surrounding spaces, so " tdsmain.MDB" and "TDSMain" both list
		' the main database's tables; any other name lists the company database's tables for
		' FYear.
		If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Or DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Then
			ds = objDBTrans.GetAllTableNameInDSMain(FYear, DatabaseName)
		Else
			ds = objDBTrans.GetAllTableNameInDSComp(FYear, DatabaseName)
		End If

		Return ds
	End Function

	Public Function ExecuteNonQuery(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
		' Starts True, so if ConnectionType matches neither backend nothing runs and True is
		' returned.
		Dim IsInserted As Boolean = True

		Dim ds As New DataSet
		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			' For Access, both TDSMain.mdb and DefaultDB.mdb go to the main-database method, which
			' takes no FYear; every other name is treated as a company database for FYear.
			If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Or DatabaseName.Trim().ToUpper() = "DefaultDB.mdb".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryMain(SqlStr, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQuery(SqlStr, FYear, DatabaseName)
			End If
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			' MySQL names are compared without the .mdb extension.
			If DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Or DatabaseName.Trim().ToUpper() = "DefaultDB".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryMain(SqlStr, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQuery(SqlStr, FYear, DatabaseName)
			End If
		End If

		Return IsInserted
	End Function

	''' <summary>
	''' Sends a whole list of statements in one call. Unlike ExecuteNonQuery, only TDSMain counts as
	''' main here, so DefaultDB goes to the per-year transaction method.
	''' </summary>
	Public Function ExecuteNonQuery_multiple(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
		Dim IsInserted As Boolean = True

		Dim ds As New DataSet
		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_Transaction(AL, FYear, DatabaseName)
			End If
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			If DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_Transaction(AL, FYear, DatabaseName)
			End If
		End If

		Return IsInserted
	End Function

	Public Function ExecuteScalar(ByVal SqlStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Object
		' Uses the same main/company split as ExecuteNonQuery; returns Nothing when ConnectionType
		' matches neither backend.
		Dim obj As Object = Nothing

		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Or DatabaseName.Trim().ToUpper() = "DefaultDB.mdb".ToUpper Then
				obj = objDBTrans.ExecuteScalarMain(SqlStr, DatabaseName)
			Else
				obj = objDBTrans.ExecuteScalar(SqlStr, FYear, DatabaseName)
			End If
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			If DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Or DatabaseName.Trim().ToUpper() = "DefaultDB".ToUpper Then
				obj = objDBTrans.ExecuteScalarMain(SqlStr, DatabaseName)
			Else
				obj = objDBTrans.ExecuteScalar(SqlStr, FYear, DatabaseName)
			End If
		End If

		Return obj
	End Function

	''' <summary>
	''' Calls GetDataTDSMain on either backend, passing only the keyed queries and DatabaseName.
	''' </summary>
	Public Function GetData(ByVal QueryHas As Hashtable, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
		Dim ds As New DataSet
		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			ds = objDBTrans.GetDataTDSMain(QueryHas, DatabaseName)
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			ds = objDBTrans.GetDataTDSMain(QueryHas, DatabaseName)
		End If
		Return ds
	End Function


	Public Function GetMaxID(ByVal SqlQry As String, ByVal TName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
		Dim QueryHas As New Hashtable
		Dim tid As Integer = 0
		' Only InvalidCastException and OverflowException are caught below; any other failure
		' reaches the caller.
		Try
			strSQL = SqlQry
			' TName becomes the Hashtable key for the query handed to GetDataTDS.
			QueryHas.Add(TName, strSQL)
			Dim ds_Data As New DataSet
			If ConnectionType = ConType.MSAccess Then
				Dim obj_DBTransactionAccess As New DBTransactionAccess
				ds_Data = obj_DBTransactionAccess.GetDataTDS(QueryHas, FYear, DatabaseName)
			ElseIf ConnectionType = ConType.MySQL Then
				Dim obj_DBTransactionMySQL As New DBTransactionMySQL
				ds_Data = obj_DBTransactionMySQL.GetDataTDS(QueryHas, FYear, DatabaseName)
			End If

			If ds_Data.Tables(0).Rows.Count > 0 Then
				' Reads the first column of the first row through its string form, so "15" gives
				' 15. A DBNull gives an empty string, which CInt rejects with
				' InvalidCastException; a value beyond Integer range raises OverflowException.
				' Both are caught and leave 0, as does an empty result.
				tid = CInt(ds_Data.Tables(0).Rows(0).Item(0).ToString)
			End If
		Catch ex As InvalidCastException

		Catch ex As OverflowException

		End Try
		Return tid
	End Function

	''' <summary>
	''' Returns the backend's Get_ColumnSize_ExecuteScalar result. Any exception is swallowed, and
	''' then 0, the default of ColumnSizeId, is returned; 0 is also returned when ConnectionType
	''' matches neither backend.
	''' </summary>
	Public Function Get_ColumnSize(ByVal strSql As String, ByVal strFYear As Integer, ByVal DataBase As String) As Integer
		Dim QueryHas As New Hashtable
		Dim ColumnSizeId As Integer

		Try
			Dim SqlQry As String
			SqlQry = strSql
			Dim ds_Data As New DataSet
			If ConnectionType = ConType.MSAccess Then
				Dim obj_DBTransactionAccess As New DBTransactionAccess
				ColumnSizeId = obj_DBTransactionAccess.Get_ColumnSize_ExecuteScalar(strSql, strFYear, DataBase)
			ElseIf ConnectionType = ConType.MySQL Then
				Dim obj_DBTransactionMySQL As New DBTransactionMySQL
				ColumnSizeId = obj_DBTransactionMySQL.Get_ColumnSize_ExecuteScalar(strSql, strFYear, DataBase)
			End If

		Catch ex As Exception

		End Try
		Return ColumnSizeId
	End Function

	''' <summary>
	''' Routes like ExecuteNonQuery_multiple, except that company databases use
	''' ExecuteNonQueryTDS_All.
	''' </summary>
	Public Function ExecuteNonQuery_All(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
		Dim IsInserted As Boolean = True

		Dim ds As New DataSet
		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_All(AL, FYear, DatabaseName)
			End If
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			If DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_All(AL, FYear, DatabaseName)
			End If
		End If

		Return IsInserted
	End Function

	''' <summary>
	''' Routes like ExecuteNonQuery_multiple, except that company databases go to
	''' ExecuteNonQueryTDS_MultipleNew.
	''' </summary>
	Public Function ExecuteNonQuery_multipleNew(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
		Dim IsInserted As Boolean = True

		Dim ds As New DataSet
		If ConnectionType = ConType.MSAccess Then
			Dim objDBTrans As New DBTransactionAccess
			If DatabaseName.Trim().ToUpper() = "TDSMain.mdb".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_MultipleNew(AL, FYear, DatabaseName)
			End If
		ElseIf ConnectionType = ConType.MySQL Then
			Dim objDBTrans As New DBTransactionMySQL
			If DatabaseName.Trim().ToUpper() = "TDSMain".ToUpper Then
				IsInserted = objDBTrans.ExecuteNonQueryTDSMain_Transaction(AL, DatabaseName)
			Else
				IsInserted = objDBTrans.ExecuteNonQueryTDS_MultipleNew(AL, FYear, DatabaseName)
			End If
		End If

		Return IsInserted
	End Function


	''' <summary>
	''' Always uses the MySQL transaction class, regardless of ConnectionType, and returns its
	''' result.
	''' </summary>
	Public Function KillConnections(ByVal AL As ArrayList) As Boolean
		Dim obj As New DBTransactionMySQL
		Return obj.KillConnections(AL)
	End Function

End Class

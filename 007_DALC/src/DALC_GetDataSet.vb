' Runs read queries against whichever backend DALC_GlobalVar.ConnectionType selects: Access
' through DBTransactionAccess or MySQL through DBTransactionMySQL. It returns the rows as a
' DataSet. Each public method first picks the backend from that shared setting. It then compares
' the trimmed, upper-cased DatabaseName with fixed names to choose between a call that ignores
' FYear and one that passes it. Failures are caught and written through CreateLog, so when the
' backend call throws, the caller receives the freshly created empty DataSet.
Imports Entity
Public Class DALC_GetDataSet
    ''' <summary>
    ''' GetDataSet, GetDataPaging, GetStaggingDataSet and GetRecordInDS overwrite this at the start
    ''' of each call; the Dictionary-based methods leave it untouched.
    ''' </summary>
    Private strSQL As String = ""

    ''' <summary>
    ''' Returns the rows of one query. Under Access, " tdsmain.mdb " trims and upper-cases to
    ''' TDSMAIN.MDB and matches, so GetDataTDSMain runs without FYear. A name such as "Comp1.mdb"
    ''' matches neither name and goes to GetDataTDS, which also receives FYear.
    ''' </summary>
    Public Function GetDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, _
                               ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            strSQL = QueStr
            ' The backend takes a Hashtable mapping a key to a query. A Nothing TName makes
            ' Hashtable.Add throw, which is caught and logged and leaves the empty DataSet as the
            ' result.
            hstData.Add(TName, strSQL)
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB.mdb".ToUpper Then
                    dsData = objDb.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDb.GetDataTDS(hstData, FYear, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                ' MySQL names carry no .mdb suffix, so here "TDSMain" or "DefaultDB" select the
                ' call without FYear. A ConnectionType other than 0 or 1 matches neither branch,
                ' and the empty DataSet is returned.
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB".ToUpper Then
                    dsData = objDB.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDB.GetDataTDS(hstData, FYear, DatabaseName)
                End If
            End If

        Catch ex As Exception
            ' Errors are logged, not rethrown; if the backend call threw, dsData still holds the
            ' empty DataSet created above.
            CreateLog(ex.Message, "DALC_GetDataSet", "GetDataSet")
        End Try
        ' A Binary RemotingFormat makes the DataSet serialize in binary rather than XML form; the
        ' Nothing check covers a backend call that returns no DataSet.
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function

    ''' <summary>
    ''' Routes like GetDataSet, but per-year databases receive StartRecord and MaxRecord through
    ''' GetDataTDSPaging. The TDSMain and DefaultDB routes ignore both values and return the full
    ''' result.
    ''' </summary>
    Public Function GetDataPaging(ByVal QueStr As String, ByVal FYear As Integer, ByVal StartRecord As Integer, ByVal MaxRecord As Integer, ByVal TName As String, _
                               ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            strSQL = QueStr
            hstData.Add(TName, strSQL)
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB.mdb".ToUpper Then
                    dsData = objDb.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDb.GetDataTDSPaging(hstData, FYear, StartRecord, MaxRecord, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB".ToUpper Then
                    dsData = objDB.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDB.GetDataTDSPaging(hstData, FYear, StartRecord, MaxRecord, DatabaseName)
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "DALC_GetDataSet", "GetDataPaging")
        End Try
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function

    ''' <summary>
    ''' Differs from GetDataSet only on the MySQL per-year route, which calls GetStaggingData; on
    ''' Access, a per-year database still goes to GetDataTDS.
    ''' </summary>
    Public Function GetStaggingDataSet(ByVal QueStr As String, ByVal FYear As Integer, ByVal TName As String, _
                               ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            strSQL = QueStr
            hstData.Add(TName, strSQL)
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB.mdb".ToUpper Then
                    dsData = objDb.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDb.GetDataTDS(hstData, FYear, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB".ToUpper Then
                    dsData = objDB.GetDataTDSMain(hstData, DatabaseName)
                Else
                    dsData = objDB.GetStaggingData(hstData, FYear, DatabaseName)
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "DALC_GetDataSet", "GetDataSet")
        End Try
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function

    ''' <summary>
    ''' Passes the raw query string instead of a Hashtable. Only TDSMain (with .mdb under Access)
    ''' takes the call without FYear, so DefaultDB falls through to GetRecordTDS with FYear here.
    ''' </summary>
    Public Function GetRecordInDS(ByVal QueStr As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            strSQL = QueStr
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Then
                    dsData = objDb.GetRecordTDSMain(strSQL, DatabaseName)
                Else
                    dsData = objDb.GetRecordTDS(strSQL, FYear, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Then
                    dsData = objDB.GetRecordTDSMain(strSQL, DatabaseName)
                Else
                    dsData = objDB.GetRecordTDS(strSQL, FYear, DatabaseName)
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "DALC_GetDataSet", "GetRecordInDS")
        End Try
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function

    ''' <summary>
    ''' Accepts several queries at once as a Dictionary. For the TDSMain and DefaultDB routes, the
    ''' entries are copied into a Hashtable because GetDataTDSMain takes one. Per-year routes pass
    ''' the Dictionary itself, to GetDataTDSAll on Access and to GetDataSet_ALL on MySQL.
    ''' </summary>
    Public Function GetDataSetAll(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, _
                               ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB.mdb".ToUpper Then
                    dsData = objDb.GetDataTDSMain(New Hashtable(QueStr), DatabaseName)
                Else
                    dsData = objDb.GetDataTDSAll(QueStr, FYear, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB".ToUpper Then
                    dsData = objDB.GetDataTDSMain(New Hashtable(QueStr), DatabaseName)
                Else
                    dsData = objDB.GetDataSet_ALL(QueStr, FYear, DatabaseName)
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "DALC_GetDataSet", "GetDataSetAll")
        End Try
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function

    ''' <summary>
    ''' Same shape as GetDataSetAll, except that both backends' per-year routes go to GetDataTDSAB.
    ''' </summary>
    Public Function GetDataSetAB(ByVal QueStr As Dictionary(Of String, String), ByVal FYear As Integer, ByVal TName As String, _
                               ByVal DatabaseName As String) As DataSet
        Dim hstData As New Hashtable
        Dim dsData As New DataSet
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objDb As New DBTransactionAccess
                If DatabaseName.Trim.ToUpper = "TDSMain.mdb".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB.mdb".ToUpper Then
                    dsData = objDb.GetDataTDSMain(New Hashtable(QueStr), DatabaseName)
                Else
                    dsData = objDb.GetDataTDSAB(QueStr, FYear, DatabaseName)
                End If
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objDB As New DBTransactionMySQL
                If DatabaseName.Trim.ToUpper = "TDSMain".ToUpper Or DatabaseName.Trim.ToUpper = "DefaultDB".ToUpper Then
                    dsData = objDB.GetDataTDSMain(New Hashtable(QueStr), DatabaseName)
                Else
                    dsData = objDB.GetDataTDSAB(QueStr, FYear, DatabaseName)
                End If
            End If

        Catch ex As Exception
            CreateLog(ex.Message, "DALC_GetDataSet", "GetDataSetAB")
        End Try
        If dsData IsNot Nothing Then dsData.RemotingFormat = Data.SerializationFormat.Binary
        Return dsData
    End Function
End Class

''' <summary>
''' Buffers Form 15H rows in memory and writes them to, or reads them back from, the Form15H table
''' for the financial year, quarter and company held in globals. Callers queue rows with AddData,
''' then SaveGridData replaces that period's stored rows with the queued ones. Every method builds
''' SQL by string concatenation, passing text values through SqlText. Each method opens its own
''' DBHelper connection and closes it before returning, passing True on success. GetDistinctData and
''' GetGridData read one quarter of the current period back as a DataSet.
''' </summary>
Public Class BLL15H
    ''' <summary>
    ''' Rows queued by AddData for SaveGridData; nothing here clears it, so every save writes all
    ''' rows added since construction.
    ''' </summary>
    Dim Data15H As New List(Of Setdata15H)

    Private Function SqlText(value As String) As String
        ' Backslashes are doubled only for a non-zero DB type, then quotes are doubled, so O'Neil
        ' becomes O''Neil inside a quoted literal.
        If Global_DBType <> 0 Then value = Replace(value, "\", "\\")
        Return Replace(value, "'", "''")
    End Function

    Public Function SaveGridData() As Boolean
        Dim leAL As New DBHelper(Global_DBType, Global_CompID)

        Dim strTemp As Object = ""
        leAL.OpenConnection(DBRet15GHMain)
        Try


            ' Removes the period's existing rows first so the inserts below replace them rather
            ' than add to them; an empty buffer leaves the period with no rows.
            strTemp = "delete from form15H where fyear='" & Global_FYear & "' and Qtr='" & Global_Quarter & "' and CompanyID =" & Global_CompID
            leAL.ExecuteNonQuery(strTemp)

            For Each sr As Setdata15H In Data15H
                ' Dob_4, State_11, the amounts and the dates are concatenated without quotes or
                ' SqlText, so their string forms must already be valid SQL literals.
                strTemp = "Insert into form15H (UidNo_1,NameofAs_2,PanofAs_3,DOB_4,PrevYr_5,Flatdoorblock_6,RdStLane_7,Nameofpremises_8,Area_Locality_9,TownCity_10,State_11,PIN_12,Email_13,StdCode_14,TelephoneNo_15,MobileNo_16,WhAssessedToTax_17,YearAssessed_18,EstimatedIncome_19,EstimatedTotIncome_20,TotalNoofForm_21,AggregateAmt_22,DateofDeclar_23,AmountofincPaid_24,DateofPaid_25,IdAccNo_26,Section_27,AmtofIncome_28,Fyear,Qtr,CompanyId,AadhaarId,PreviousYear,Country,NatureofIncome) values ('" & SqlText(sr.UidNo_1) & "', '" & SqlText(sr.NameofAs_2) & "', '" & SqlText(sr.PanofAs_3) & "', " & sr.Dob_4 & ", '" & SqlText(sr.PrevYr_5) & "','" & SqlText(sr.Flatdoorblock_6) & "','" & SqlText(sr.RdStLane_7) & "','" & SqlText(sr.Nameofpremises_8) & "','" & SqlText(sr.Area_Locality_9) & "','" & SqlText(sr.TownCity_10) & "'," & sr.State_11 & ",'" & SqlText(sr.PIN_12) & "' ,'" & SqlText(sr.Email_13) & "' ,'" & SqlText(sr.StdCode_14) & "' ,'" & SqlText(sr.TelephoneNo_15) & "','" & SqlText(sr.MobileNo_16) & "', '" & SqlText(sr.WhAssessedToTax_17) & "', '" & SqlText(sr.YearAssessed_18) & "', " & sr.EstimatedIncome_19 & ", " & sr.EstimatedTotIncome_20 & "," & sr.TotalNoofForm_21 & "," & sr.AggregateAmt_22 & "," & sr.DateofDeclar_23 & "," & sr.AmountofincPaid_24 & "," & sr.DateofPaid_25 & ",'" & SqlText(sr.IdAccNo_26) & "', '" & SqlText(sr.Section_27) & "'," & sr.AmtofIncome_28 & ",'" & Global_FYear & "','" & Global_Quarter & "'," & Global_CompID & ",'" & SqlText(sr.AadhaarId) & "','" & SqlText(sr.PreviousYear) & "','" & SqlText(sr.Country) & "','" & SqlText(sr.NatureofIncome) & "')"
                leAL.ExecuteNonQuery(strTemp)
            Next
            leAL.CloseConnection(True)
            Return True
        Catch ex As Exception
            leAL.CloseConnection(False)
        End Try
    End Function

    ''' <summary>
    ''' Runs any caller-built statement against the named database; failures are logged and reported
    ''' as False.
    ''' </summary>
    Public Function SaveData(strQuery As String, DBName As String) As Boolean
        Dim SaveStatus As Boolean = False
        Dim leDB As New DBHelper(Global_DBType, Global_CompID)
        leDB.OpenConnection(DBName)
        Try
            leDB.ExecuteNonQuery(strQuery)
            leDB.CloseConnection(True)
            SaveStatus = True
        Catch ex As Exception
            leDB.CloseConnection(False)
            SaveStatus = False
            CreateLog(ex, "Class_BLL", "SaveData")
        End Try
        Return SaveStatus
    End Function
    Public Sub AddData(objData As Setdata15H)
        Data15H.Add(objData)
    End Sub

    Public Function GetDistinctData(Quarter As String) As DataSet
        Dim leDB As New DBHelper(Global_DBType, Global_CompID)
        leDB.OpenConnection(DBRet15GHMain)
        ' Returns only the first 25 columns, de-duplicated and sorted by UidNo_1; of the filter
        ' values only Quarter goes through SqlText.
        Dim strSQL As Object = "Select distinct UidNo_1, NameofAs_2, PanofAs_3, DOB_4, PrevYr_5, Flatdoorblock_6, RdStLane_7, Nameofpremises_8, Area_Locality_9, TownCity_10, State_11, PIN_12, Email_13, StdCode_14, TelephoneNo_15, MobileNo_16, WhAssessedToTax_17, YearAssessed_18, EstimatedIncome_19, EstimatedTotIncome_20, TotalNoofForm_21, AggregateAmt_22, DateofDeclar_23, AmountofincPaid_24, DateofPaid_25 from Form15H where Qtr='" & SqlText(Quarter) & "' and Fyear='" & Global_FYear & "' and CompanyID=" & Global_CompID & " order by UidNo_1"
        Dim dsData As DataSet = leDB.GetDataSet(strSQL)
        leDB.CloseConnection(True)
        Return dsData
    End Function

    Public Function GetGridData(Quarter As String) As DataSet
        Dim leDB As New DBHelper(Global_DBType, Global_CompID)
        leDB.OpenConnection(DBRet15GHMain)
        ' Returns every column in Srno order for the same period filter.
        Dim strSQL As Object = "Select UidNo_1,NameofAs_2,PanofAs_3,DOB_4,PrevYr_5,Flatdoorblock_6,RdStLane_7,Nameofpremises_8,Area_Locality_9,TownCity_10,State_11,PIN_12,Email_13,StdCode_14,TelephoneNo_15,MobileNo_16,WhAssessedToTax_17,YearAssessed_18,EstimatedIncome_19,EstimatedTotIncome_20,TotalNoofForm_21,AggregateAmt_22,DateofDeclar_23,AmountofincPaid_24,DateofPaid_25,IdAccNo_26,Section_27,AmtofIncome_28,Fyear,Qtr,CompanyId,AadhaarId,PreviousYear,Country,NatureofIncome from Form15H where Qtr='" & SqlText(Quarter) & "' and Fyear='" & Global_FYear & "' and CompanyID=" & Global_CompID & " order by Srno"
        Dim dsData As DataSet = leDB.GetDataSet(strSQL)
        leDB.CloseConnection(True)
        Return dsData
    End Function
End Class

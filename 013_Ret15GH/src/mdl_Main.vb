''' <summary>
''' Start-up settings: the company, year, TAN and database the forms work on, from the program's
''' configuration file. frm_Main and frm_select both call Main as they load.
''' </summary>
Module mdl_Main

    Public Sub Main()
        Dim cfg = ConfigurationManager.AppSettings
        Global_CompID = Val(cfg("CompanyId"))
        Global_FYear = cfg("FYear")
        Global_TAN = cfg("TAN")
        Global_DBType = Val(cfg("DBType"))
        DBMain = cfg("DBMain")
        DBRet15GHMain = cfg("DBRet15GHMain")
        ServerName = cfg("ServerName")
        Port = cfg("Port")
        Global_TDSRevNo = cfg("TDSRevNo")
        ' CreateObject finds a stand-in by its ProgId only in an assembly already loaded.
        GC.KeepAlive(GetType(Scripting.FileSystemObject))
    End Sub

    ''' <summary>
    ''' Clears Glb_IsMyISAM when the main database's tables use INNODB, so new tables match them.
    ''' </summary>
    Public Sub FindMYSQLEngine()
        Try
            Dim objDB As New DBHelper(Global_DBType, Global_CompID)
            objDB.OpenConnection(DBMain)
            Dim ds As DataSet = objDB.GetDataSet("SELECT ENGINE from information_schema.Tables WHERE TABLE_SCHEMA = '" & DBMain.Replace("'", "''") & "'")
            objDB.CloseConnection(True)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                If UCase(Trim(ds.Tables(0).Rows(0).Item("ENGINE") & "")) = "INNODB" Then
                    Glb_IsMyISAM = False
                End If
            End If
        Catch ex As Exception
            CreateLog(ex, "mdl_Main", "FindMYSQLEngine")
        End Try
    End Sub

End Module

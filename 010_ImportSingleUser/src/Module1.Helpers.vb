''' <summary>
''' Helpers that the import calls and that its other Module1 files leave out.
''' </summary>
Partial Module Module1

    ''' <summary>
    ''' Gives a date as SQL text: a yyyyMMdd number for the MySQL databases (where dates are kept
    ''' as doubles, as in GetDateNumber), a #MM/dd/yyyy# literal for Access.
    ''' </summary>
    Public Function StrDateFormtQuery(ByVal DateValue As Object) As String
        If Glb_TDSType = "MULTIUSER" Then
            Return Format(CDate(DateValue), "yyyyMMdd")
        End If
        Return "#" & Format(CDate(DateValue), "MM/dd/yyyy") & "#"
    End Function

    ''' <summary>Sets Glb_ConStr to the connection string of company database Tdscomp&lt;CompId&gt;.</summary>
    Public Function ReturnConstr(ByVal CompId As Double) As String
        Glb_ConStr = ConnectionString("Tdscomp" & CompId)
        Return Glb_ConStr
    End Function

    ''' <summary>
    ''' Creates the tables of a new company database (CreateDBxmlcombo) and fills its state codes,
    ''' default heads and sections (CreateStateXMLcombo, CreateIndividualXMLcombo,
    ''' createSectionDetailXMLcombo). A failing statement is logged and the rest still run.
    ''' </summary>
    Public Sub CreateTableforTdsmain(ByVal DatabaseName As String, ByVal FYear As Integer)
        Dim queries As New ArrayList
        Try
            For Each xmlText As String In {CreateDBxmlcombo(), CreateStateXMLcombo(), CreateIndividualXMLcombo(), createSectionDetailXMLcombo()}
                Dim doc As New XmlDocument
                doc.LoadXml(xmlText)
                For Each node As XmlNode In doc.DocumentElement.ChildNodes
                    If node.InnerText.Trim <> "" Then queries.Add(node.InnerText.Trim)
                Next
            Next
            issuceed = ExecuteNonQueryTDS_MultipleNew(queries, FYear, DatabaseName)
        Catch ex As Exception
            CreateLog(ex.Message, "Module1", "CreateTableforTdsmain")
        End Try
    End Sub

    ''' <summary>Clears Glb_IsMyISAM when the tables of tdsmain use the InnoDB engine.</summary>
    Public Sub FindMySQLEngine()
        Try
            Dim ds As DataSet = GetDataset_Multiuser("SELECT ENGINE from information_schema.Tables WHERE TABLE_SCHEMA = 'tdsmain'", "Tables", "information_schema")
            If ds.Tables(0).Rows.Count > 0 Then
                If UCase(Trim(ds.Tables(0).Rows(0).Item("ENGINE").ToString)) = "INNODB" Then
                    Glb_IsMyISAM = False
                End If
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Module1", "FindMySQLEngine")
        End Try
    End Sub

    ''' <summary>Reads the status of a Windows service; result tells whether it could be read.</summary>
    Public Function GetServiceStatus(ByVal strServiceName As String, ByRef result As Boolean) As ServiceProcess.ServiceControllerStatus
        Try
            Dim objService As New ServiceProcess.ServiceController(strServiceName)
            GetServiceStatus = objService.Status
            objService.Dispose()
            result = True
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "Module1", "GetServiceStatus")
            result = False
        End Try
    End Function

    ''' <summary>The back colour of the forms (an OLE colour).</summary>
    Public Function xpColor() As Integer
        Return RGB(252, 229, 185)
    End Function
End Module

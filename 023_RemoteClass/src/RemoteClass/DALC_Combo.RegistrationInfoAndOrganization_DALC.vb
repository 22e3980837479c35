' Wraps registration and activation-key handling and reads company records from named databases.
' Database_Setup builds a RegistrationCommn.RegistrationClass per call and hands it the
' registration ID. SaveActKeyCommon rewrites fixed lines of .ini files beside the executable.
' Organization_DALC keeps its SQL text in the strSQL field, which each method overwrites before
' running its query. Each query runs through DBService against the database named by the caller.
Namespace RemoteClass
Partial Public Class DALC_Combo
    Partial Public Class Database_Setup
        Inherits GetRemotClassObject
        ''' <summary>
        ''' When CheckNoOfUserFilePath is "Normal", a check-file path is built by cutting the last
        ''' four characters off ExePath. For example, "C:\App\Prog.exe" becomes
        ''' "C:\App\Prog_Chk.RID". Any other value calls the overload that takes only the year.
        ''' </summary>
        Public Sub SaveRegistrationInfo(ByRef ActivedYear As Double, ByRef NoOfUser As Integer, CheckNoOfUserFilePath As String, RegistrtionID As String)
            Dim RegistrationObj As New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID)
            If CheckNoOfUserFilePath = "Normal" Then
                RegistrationObj.SaveRegistrationInfo(ActivedYear, NoOfUser, Left(ExePath, Len(ExePath) - 4) & "_Chk.RID")
            Else
                RegistrationObj.SaveRegistrationInfo(ActivedYear)
            End If
        End Sub
        ''' <summary>
        ''' Hands every decision to RegistrationClass and returns its answer unchanged; the first
        ''' constructor argument is String.Empty, as in SaveRegistrationInfo.
        ''' </summary>
        Public Function IsExitApplication(ClientName As String, IsInternetAvailable As Boolean, ByRef RemainingHours As Long, RegistrtionID As String) As Boolean
            Dim RegistrationObj As New RegistrationCommn.RegistrationClass(String.Empty, RegistrtionID)
            Return RegistrationObj.IsExitApplication(ClientName, IsInternetAvailable, RemainingHours)
        End Function
        Public Sub SaveActKeyCommon(CDKey As String, NoOfUser As Integer, RegYear As String)
            ' With ExePath "C:\App\Prog.exe" and RegYear "5", this checks for
            ' "C:\App\Prog_Common5.ico". If the file is absent, the method does nothing.
            Dim FileName = Left(ExePath, Len(ExePath) - 4) & "_Common" & RegYear & ".ico"
            If System.IO.File.Exists(FileName) Then
                ' The year, month and user-count slices come from fixed positions and lengths in
                ' CDKey. Only the user-count slice is combined with NoOfUser.
                Dim strYear As String = EncodeUserCount(Mid(CDKey, Left1YearPart, Left1YearPartLen))
                Dim strMonth As String = EncodeUserCount(Mid(CDKey, RightHalf1YearPart, RightHalf1YearPartLen))
                Dim strUserCount As String = EncodeUserCount(Mid(CDKey, FlagPartOfMultiUser, FlagPartOfMultiUserLen), NoOfUser)
                IsMultiUser = True
                Dim strActKey As String = EncodeCDKey(strYear, strMonth, strUserCount)
                Dim temp(), files() As String
                ' Searches only the top level of the folder named by ExePath minus its extension,
                ' such as "C:\App\Prog" for "C:\App\Prog.exe".
                files = System.IO.Directory.GetFiles(Left(ExePath, Len(ExePath) - 4), "*.ini")
                For Each File In files
                    Try
                        temp = System.IO.File.ReadAllLines(File)
                        ' Index 9 is the tenth line, so files shorter than ten lines keep their
                        ' key line untouched.
                        If temp.Length > 9 Then
                            temp(9) = strActKey
                        End If
                        If temp.Length > 12 Then
                            ' The user count is written only when index 12 holds more than two
                            ' non-blank characters.
                            If temp(12).Trim.Length > 2 Then
                                temp(13) = CStr(NoOfUser)
                            End If
                        End If
                        ' Passing False overwrites the file with the edited lines. Any exception
                        ' in this block is swallowed, so the loop moves on to the next file.
                        Dim sw As New System.IO.StreamWriter(File, False)
                        For Each lines In temp
                            sw.WriteLine(lines)
                        Next
                        sw.Flush()
                        sw.Close()
                        sw.Dispose()
                    Catch ex As Exception

                    End Try
                Next
            End If
        End Sub

    End Class

    <Serializable> _
    Public Class Organization_DALC : Inherits GetRemotClassObject
        ''' <summary>
        ''' Shared by every query method; each one assigns it before building its request.
        ''' </summary>
        Private strSQL As String
        ''' <summary>
        ''' Runs the work only while the marker file is missing from the startup folder. The loop is
        ''' inclusive, so count 2 visits SharedDB0, SharedDB1 and SharedDB2. It returns True when
        ''' the marker already exists or the loop finishes, and False only if an exception escapes.
        ''' </summary>
        Public Function CheckWorngFormType(count As Integer) As Boolean
            Try
                If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath + "/HMNK00LLN.txt") = False Then
                    For i = 0 To count
                        Dim objDatabaseSetup As New DALC_Combo.Database_Setup
                        ' The WorrningForm query runs only for databases where CreateDatabase
                        ' returns True.
                        If objDatabaseSetup.CreateDatabase("SharedDB" & i, "") Then
                            strSQL = "select * from WorrningForm"
                            Dim objDR As DBService.DataRequest = DALC_Combo.Database_Setup.CreateDataRequest
                            objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)
                            DBService.DataService.CommandExecutor.ExecuteCommand(trans, objDR, "SharedDB" & i, True)
                        End If
                    Next
                    Try
                        ' Creates the marker and disposes the writer at once to release the
                        ' handle. If this fails, the error is ignored and the next call repeats
                        ' the loop.
                        System.IO.File.CreateText(System.Windows.Forms.Application.StartupPath + "/HMNK00LLN.txt").Dispose()
                    Catch ex As Exception

                    End Try
                End If

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Returns a one-element ArrayList whose element is the list of Entity.Organisation sorted
        ''' by PANNo. If the result has no table, that inner list stays empty. If an outer exception
        ''' occurs, a message box is shown and Nothing is returned.
        ''' </summary>
        Public Function Getdata(DatabaseName As String) As ArrayList
            Dim objRowlst As New ArrayList
            Dim objArrayList As New ArrayList
            Try
                strSQL = "select *from  Organization order by PANNo"

                Dim objDR As DBService.DataRequest
                objDR = DALC_Combo.Database_Setup.CreateDataRequest
                objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)

                Dim objDS As DataSet = New DataSet()
                objDS = DBService.DataService.TransactionMng.DataTrnsact(trans, objDR, DatabaseName)

                Try
                    objRowlst = FillOrgTransactMasterList(objDS.Tables(0))
                Catch ex As Exception
                End Try
                objArrayList.Add(objRowlst)
                Return objArrayList
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Function
        ''' <summary>
        ''' Same shape as Getdata, but rows are sorted by VATRegNo.
        ''' </summary>
        Public Function GetdataMVAT(DatabaseName As String) As ArrayList
            Dim objRowlst As New ArrayList
            Dim objArrayList As New ArrayList
            Try
                strSQL = "select *from  Organization order by VATRegNo"

                Dim objDR As DBService.DataRequest
                objDR = DALC_Combo.Database_Setup.CreateDataRequest
                objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)

                Dim objDS As DataSet = New DataSet()
                objDS = DBService.DataService.TransactionMng.DataTrnsact(trans, objDR, DatabaseName)

                Try
                    objRowlst = FillOrgTransactMasterList(objDS.Tables(0))
                Catch ex As Exception
                End Try
                objArrayList.Add(objRowlst)
                Return objArrayList
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Function
        Public Function GetdataTDS(DatabaseName As String) As DataSet
            Try
                ' The correlated FOR XML subquery gives one row per organization. Its
                ' XmlDataDetails column holds that single row as element-style XML under an
                ' Organizations root.
                strSQL = "select 

(SELECT *
  FROM  Organization  where ID =OuterOrg.ID
  FOR XML AUTO, ELEMENTS, ROOT('Organizations') ) AS XmlDataDetails 
from  Organization OuterOrg"

                Dim objDR As DBService.DataRequest
                objDR = DALC_Combo.Database_Setup.CreateDataRequest
                objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)

                Dim objDS As DataSet = New DataSet()
                objDS = DBService.DataService.TransactionMng.DataTrnsact(trans, objDR, DatabaseName)

                Return objDS

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Function

        Public Function GetdataTDSForCompany(ByVal DisplayName As String, FinancialYear As Double, DatabaseName As String) As Double
            Dim FoundYear As Double = 0
            Try
                ' Single quotes in DisplayName are doubled, so "O'Neil" becomes 'O''Neil'.
                ' FinancialYear is concatenated as text.
                strSQL = "select Year from  Organization where DisplayName='" & Replace(DisplayName, "'", "''") & "' and Year=" & FinancialYear & ""
                Dim objDR As DBService.DataRequest
                objDR = DALC_Combo.Database_Setup.CreateDataRequest
                objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)

                ' FoundYear stays 0 if the query or the conversion throws.
                FoundYear = CDbl(ConvertObjectToString(DBService.DataService.TransactionMng.ExecuteScalaNewTag(trans, objDR, DatabaseName)))

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return FoundYear
        End Function
        Public Function GetIDForTDSCompany(ByVal DisplayName As String, DatabaseName As String) As Double
            Dim CompanyID As Double = 0
            Try
                ' Matches the name only in the highest Year among rows flagged latest=1.
                strSQL = "select ID from  Organization where DisplayName='" & Replace(DisplayName, "'", "''") & "' and Year=(select max(year) from organization where latest=1)"
                Dim objDR As DBService.DataRequest
                objDR = DALC_Combo.Database_Setup.CreateDataRequest
                objDR = DBMngr.Instance.GetCommDR(strSQL, CommandType.Text)

                ' Val reads the leading number and gives 0 for text without one. For example,
                ' Val("") is 0 and Val("12abc") is 12.
                CompanyID = Val(ConvertObjectToString(DBService.DataService.TransactionMng.ExecuteScalaNewTag(trans, objDR, DatabaseName)))

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Return CompanyID
        End Function
        ''' <summary>
        ''' Creates one Organisation per row through FillOrganisationDetails. If a row throws, a
        ''' blank Organisation is appended after the rows already filled. With three rows and a
        ''' failing third, two filled entries plus one blank are returned.
        ''' </summary>
        Private Function FillOrgTransactMasterList(dataTable As DataTable) As ArrayList
            Dim objMasterList As New ArrayList
            Try

                For Each objRow As DataRow In dataTable.Rows

                    Dim objTransactMaster As Entity.Organisation
                    objTransactMaster = New Entity.Organisation
                    FillOrganisationDetails(objTransactMaster, objRow)

                    objMasterList.Add(objTransactMaster)


                Next
                Return objMasterList
            Catch ex As Exception
                Dim objTransactMaster As Entity.Organisation
                objTransactMaster = New Entity.Organisation

                objMasterList.Add(objTransactMaster)
                Return objMasterList
            End Try

        End Function
    End Class
End Class
End Namespace

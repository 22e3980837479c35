' Completes product registration when the OK action runs. It checks the user count, CD key and
' activation key boxes, then picks a settings routine from the numeric range of the first CD key
' part and stores the matching server tag in strserverinf. After a valid key it installs or reuses
' the MySQL service and writes the server XML configuration. It then creates and seeds the TDS
' tables through CreateTableforTdsmain, stores the user count, runs the support steps, adds
' startup and hides the form. CreateTableforTdsmain relies on strserverinf being set by the key
' check first, and takes its seed data as XML strings of queries from CreateState, BankStates and
' other builders.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class frmRegistration
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the form can handle their events; txtuser holds the number of users
    ''' that is validated and later saved to the database.
    ''' </summary>
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents txtuser As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Runs the whole registration in one Try block. Validation failures show a message and exit
    ''' with the form still open for another try, while an unexpected exception logs and ends the
    ''' application.
    ''' </summary>
    Private Sub OK_Button()
        Try

            'Check user inputs 
            '*******************************************
            If Trim(txtuser.Text) = "" Then
                ' Trim makes a box holding only spaces count as empty.
                MsgBox("Please Fill Given Information")
                txtuser.Focus()
                Exit Sub
            End If
            ' Val reads only the leading number and gives 0 when there is none. So "1" and "abc"
            ' are both rejected here, and "12" passes.
            If Val(txtuser.Text) < 2 Then
                MsgBox("No of user not less than 2")
                txtuser.Focus()
                Exit Sub
            End If
            ' All three CD key parts must be present before the range check below reads cdkey1.
            If cdkey1.Text = "" Or cdkey2.Text = "" Or cdkey3.Text = "" Then
                MsgBox("Please fill CdKey")
                Exit Sub
            End If

            If txtCode1.Text = "" Or txtCode2.Text = "" Or txtCode3.Text = "" Then
                MsgBox("Please fill Activation Key")
                Exit Sub
            End If
            If (IsNumeric(cdkey2.Text) And IsNumeric(cdkey3.Text)) = False Then
            End If

            'End Check


            If (Trim(txtCode1.Text) = "") Or (Trim(txtCode2.Text) = "") Or (Trim(txtCode3.Text) = "") Or (Trim(txtCode4.Text) = "") Then
            End If
            ' Starts as False, so it stays False when no range below matches, and the check after
            ' the chain then rejects the key.
            Dim isCorrectCode As Boolean
simple_check:

            ' The ElseIf chain is tested top to bottom and the first matching range wins. For
            ' example, cdkey1 = 895000 lands here, runs SaveSettingCombo2022 and, on success, tags
            ' the server ServerActive2223.
            If (Val(cdkey1.Text) >= 891901 And Val(cdkey1.Text) < 900000) Then
                isCorrectCode = SaveSettingCombo2022()
                If isCorrectCode Then
                    strserverinf = "ServerActive2223"
                    IsCombo = True
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If

                'comboserver 18-19
            ElseIf (Val(cdkey1.Text) >= 881900 And Val(cdkey1.Text) < 883400) Then
                ' Values 881900 to 883399 also lie inside the later 879900–884000 range. Because
                ' this branch comes first, they always take this path.
                isCorrectCode = SaveSettingCombo2018()
                If isCorrectCode Then
                    strserverinf = "ServerActive1819"
                    IsCombo = True
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If


                'combo server 1718
            ElseIf (Val(cdkey1.Text) >= 880800 And Val(cdkey1.Text) < 881900) Then
                isCorrectCode = SaveSettingCombo2017()
                If isCorrectCode Then
                    strserverinf = "ServerActive1718"
                    IsCombo = True
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If


                'combo server 1617
            ElseIf (((Val(cdkey1.Text) >= 879900 And Val(cdkey1.Text) < 884000) Or (Val(cdkey1.Text) >= 884800 And Val(cdkey1.Text) < 887000)) Or _
            (Val(cdkey1.Text) >= 887800 And Val(cdkey1.Text) < 890000)) Then
                ' Reached only for values the earlier combo ranges did not take. For example,
                ' 880000 is below 880800, so it lands here. Unlike the branches above, this path
                ' and the next one never call InsertRegCdKeyIntoBankData.
                isCorrectCode = SaveSettingCombo2016()
                If isCorrectCode Then
                    strserverinf = "ServerActive1617"
                    IsCombo = True
                End If

                'combo server 1516
            ElseIf (((Val(cdkey1.Text) >= 879250 And Val(cdkey1.Text) < 879900) Or (Val(cdkey1.Text) >= 884200 And Val(cdkey1.Text) < 884800)) Or _
            (Val(cdkey1.Text) >= 887300 And Val(cdkey1.Text) < 887800)) Then
                ' For example, 879500 is below 879900, so it misses the previous branch and
                ' matches 879250–879899 here.
                isCorrectCode = SaveSettingCombo2015()
                If isCorrectCode Then
                    strserverinf = "ServerActive1516"
                    IsCombo = True
                End If

            ElseIf (Val(cdkey1.Text) >= 832000 And Val(cdkey1.Text) < 854999) Then
                ' This and the non-combo branches below do not set IsCombo, so the later XML step
                ' takes whichever path IsCombo already selects.
                isCorrectCode = SaveSetting2223()
                If isCorrectCode Then
                    strserverinf = "ServerActive2223"
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If


            ElseIf (Val(cdkey1.Text) >= 289901 And Val(cdkey1.Text) < 300000) Then
                ' A second range that uses the same settings routine and the same ServerActive2223
                ' tag as the branch above.
                isCorrectCode = SaveSetting2223()
                If isCorrectCode Then
                    strserverinf = "ServerActive2223"
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If

            ElseIf (Val(cdkey1.Text) >= 282100 And Val(cdkey1.Text) < 289901) Then
                isCorrectCode = SaveSetting2018()
                If isCorrectCode Then
                    strserverinf = "ServerActive1819"
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If

            ElseIf (Val(cdkey1.Text) >= 280000 And Val(cdkey1.Text) < 282100) Then
                isCorrectCode = SaveSetting2017()
                If isCorrectCode Then
                    strserverinf = "ServerActive1718"
                    InsertRegCdKeyIntoBankData(txtCompID.Text, cdkey1.Text + "-" + cdkey2.Text + "-" + cdkey3.Text)
                End If
            ElseIf (Val(cdkey1.Text) >= 196300 And Val(cdkey1.Text) < 200000) Then 'not applicable for website
                ' This branch and the next one set only the server tag and record no CD key in the
                ' bank data.
                isCorrectCode = SaveSetting2016()
                If isCorrectCode Then
                    strserverinf = "ServerActive1617"
                End If
            ElseIf (Val(cdkey1.Text) >= 194200 And Val(cdkey1.Text) < 196300) Then
                isCorrectCode = SaveSetting2015()
                If isCorrectCode Then
                    strserverinf = "ServerActive1516"
                End If
            End If

            ' Covers both a failed settings routine and a key that matched no range.
            If isCorrectCode = False Then
                MsgBox("Please check the registration info.", MsgBoxStyle.Information)
                Exit Sub
            End If


            'Check Previously MySQL service installed or not 
            '***********************************************
            CreateLog("", "Before InstallMySql", "0")
            ' The MyISAM install flag is set only when InnoDbEngine.dll is missing from the
            ' startup folder, and it is decided before InstallMySql runs.
            If File.Exists(Application.StartupPath + "\InnoDbEngine.dll") Then
                Glb_InstallMySQLMyISAM = False
            Else
                Glb_InstallMySQLMyISAM = True
            End If
            ' True means a fresh server was installed. Otherwise the existing service is reused,
            ' its settings folder is applied and the user count is saved here.
            If InstallMySql() = True Then
                CreateLog("", "Startup", "SubMain-A fresh MySql Server Installed.")
            Else
                MySQLSettingfolder()
                SaveNoOfUser(CInt(Val(txtuser.Text)))
                CreateLog("", "Startup", "SubMain-MySqlService is already installed.")
            End If

            'Added for Engine finding
            FindMYSQLEngine()

            ' Reused below for the database check and for storing the number of users.
            Dim ds As New clsDALC.Database_Setup

            ' The Val check above ensures the text starts with a number of at least 2 before it is
            ' converted to Short.
            noofuser = CShort(txtuser.Text)
            NoofClient = noofuser
            If IsCombo Then
                Dim servername As String = ""
                Dim bolval As Boolean = False
                ' Shows the database setup dialog each time getIsServerValid reports False, and
                ' leaves only once it returns True, reading the server name on that pass.
                Do
                    bolval = getIsServerValid()
                    If Not bolval = False Then
                        servername = getServerName()
                    Else
                        glb_DataBaseSetup = New frm_Database_Setup
                        glb_DataBaseSetup.ShowDialog()
                    End If
                Loop Until bolval = True
                ' Keeps showing the setup dialog and re-reading the server name until the combo
                ' XML configuration is written.
                Do Until configXmlFileForCombo(servername) = True
                    glb_DataBaseSetup = New frm_Database_Setup
                    glb_DataBaseSetup.ShowDialog()
                    servername = getServerName()
                Loop

            Else
                ' For a single-server key the XML is written once; the result is only logged, and
                ' registration continues either way.
                If configXmlFile() Then
                    CreateLog("Server XML file Updated", "Registration", "OKButton")
                Else
                    CreateLog("Server XML file not Updated", "Registration", "OKButton")
                End If
            End If
            '*************************************************************************
            If ds.CheckTDSMain(DatabaseNameTDS, "", "") Then
                ' Runs only when the TDS main database is found. Table seeding needs strserverinf,
                ' which the key check set above.
                If CreateTableforTdsmain() Then
                    CreateLog("TDS Tables Updated ", "Registration", "OKButton")
                Else
                    CreateLog("Failed to update TDS Tables", "Registration", "OKButton")
                End If
            Else

                ' End stops the whole application here, so none of the later steps run.
                MsgBox("Please Reinstall MySQL", MsgBoxStyle.Information, "TDS Server")
                End

            End If

            ' Stores the validated user count in the TDS database. A failure is only logged.
            If ds.CreateNumberOfUsers(noofuser, DatabaseNameTDS) Then
                CreateLog("Updated Active user list", "Registration", "OKButton")
            Else
                CreateLog("Error in updating Active user list", "Registration", "OKButton")
            End If


            ' Failures in this step and the copy step below are only logged and do not stop
            ' registration.
            If Regexceldll() Then
                CreateLog("Server supporting dll executed.", "Registration", "OKButton")
            Else
                CreateLog("Faied to execute server supportind dll.", "Registration", "OKButton")

            End If

            If Copysetting() Then
                CreateLog("File from tdsserver to tds path copied successfuly.", "Registration", "OKButton-copysetting")
            Else
                CreateLog("Error in copy file from tdsserver to tds path", "Registration", "OKButton-copysetting")

            End If
            AddInSystemStartup()

            ' The form is hidden rather than closed.
            Me.Hide()

        Catch ex As Exception
            ' Any exception anywhere in the flow is logged and then ends the application.
            CreateLog(ex.Message, "Registration", "OKButton")

            End
        End Try
    End Sub
    ''' <summary>
    ''' Returns the state rows as an XML document in which each query element holds one insert. That
    ''' gives 36 rows, codes 1 to 35 plus 99, and the ampersand is written as &amp;amp; so the XML
    ''' stays well formed.
    ''' </summary>
    Private Function CreateState() As String
        Dim sql As String
        sql = "<CreateDB>" & _
        "<query>insert into StateCode(StateCode,StateName)values(1,'ANDAMAN &amp; NICOBAR ISLANDS')</query> " & _
        "<query>insert into StateCode(StateCode,StateName)values(2,'ANDHRA PRADESH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(3,'ARUNACHAL PRADESH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(4,'ASSAM')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(5,'BIHAR')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(6,'CHANDIGARH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(7,'DADRA &amp; NAGAR HAVELI')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(8,'DAMAN &amp; DIU')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(9,'DELHI')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(10,'GOA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(11,'GUJARAT')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(12,'HARYANA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(13,'HIMACHAL PRADESH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(14,'JAMMU &amp; KASHMIR')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(15,'KARNATAKA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(16,'KERALA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(17,'LAKHSWADEEP')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(18,'MADHYA PRADESH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(19,'MAHARASHTRA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(20,'MANPUR')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(21,'MEGHALAYA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(22,'MIZORAM')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(23,'NAGALAND')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(24,'ORISSA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(25,'PONDICHERRY')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(26,'PUNJAB')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(27,'RAJASTHAN')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(28,'SIKKIM')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(29,'TAMILNADU')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(30,'TRIPURA')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(31,'UTTAR PRADESH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(32,'WEST BENGAL')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(33,'CHHATISHGARH')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(34,'UTTARANCHAL')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(35,'JHARKHAND')</query>" & _
        "<query>insert into StateCode(StateCode,StateName)values(99,'ANY OTHER STATE')</query>" & _
        "</CreateDB>"
        Return sql
    End Function
    ''' <summary>
    ''' Creates the TDS tables, stores the server tag in bankdata and fills lookup tables only while
    ''' they are empty, so running registration again does not duplicate seed rows.
    ''' </summary>
    Private Function CreateTableforTdsmain() As Boolean

        Dim bln As Boolean = False
        Dim ds As New clsDALC.Database_Setup
        Try
            ' The tables must exist before the selects below can read them.
            ds.CreateTables(createTDSXML(), DatabaseNameTDS)
            Dim dsname As DataSet
            ' A Nothing result skips seeding that table without raising an error.
            dsname = ds.GetTable("select * from bankdata", DatabaseNameTDS)
            If Not dsname Is Nothing Then
                If dsname.Tables(0).Rows.Count <= 0 Then
                    ' An empty table gets one row holding strserverinf.
                    ds.updateTable("insert into bankdata(bankname)values('" & strserverinf & "');", DatabaseNameTDS)
                Else
                    ' This update has no WHERE clause, so every existing row takes the new tag.
                    ds.updateTable("update bankdata set bankname ='" & strserverinf & "'", DatabaseNameTDS)
                End If
            End If


            ' Same pattern for each lookup table: query it, and insert the builder's rows only
            ' when it has no rows.
            dsname = ds.GetTable("select * from statecode", DatabaseNameTDS)
            If Not dsname Is Nothing Then
                If dsname.Tables(0).Rows.Count <= 0 Then
                    ds.InsertTableValues(CreateState(), DatabaseNameTDS)
                End If
            End If


            dsname = ds.GetTable("select * from companytype", DatabaseNameTDS)
            If Not dsname Is Nothing Then
                If dsname.Tables(0).Rows.Count <= 0 Then
                    ds.InsertTableValues(getAllCompanyType, DatabaseNameTDS)
                End If
            End If

            dsname = ds.GetTable("select * from BankNames", DatabaseNameTDS)
            If Not dsname Is Nothing Then
                If dsname.Tables(0).Rows.Count <= 0 Then
                    ds.InsertTableValues(Bankname, DatabaseNameTDS)
                End If
            End If

            dsname = ds.GetTable("select * from BankStates", DatabaseNameTDS)
            If Not dsname Is Nothing Then
                If dsname.Tables(0).Rows.Count <= 0 Then
                    ds.InsertTableValues(BankStates, DatabaseNameTDS)
                End If
            End If

            ' True only if every step ran without an exception; tables skipped because GetTable
            ' returned Nothing still count as success.
            bln = True
        Catch ex As Exception
            bln = False
        End Try
        Return bln
    End Function
    ''' <summary>
    ''' Builds 35 name-only insert queries under a BankStates root. Unlike CreateState there are no
    ''' codes, and the names are spelled differently (for example AND instead of an ampersand).
    ''' </summary>
    Private Function BankStates() As String
        Dim strSQL As String
        Try
            strSQL = "<BankStates>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('ANDAMAN AND NICOBAR')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('ANDHRA PRADESH')</query>"

            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('BIHAR')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('CHANDIGARH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('CHHATTISGARH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('DADRAANDNAGAR HAVELI')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('DAMAN AND DIU')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('DELHI')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('GOA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('GUJARAT')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('HARYANA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('HIMACHAL PRADESH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('JAMMU AND KASHMIR')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('JHARKHAND')</query>"

            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('KARNATAKA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('KERALA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('LAKSHADWEEP')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('MADHYA PRADESH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('MAHARASHTRA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('ORISSA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('PONDICHERRY')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('PUNJAB')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('RAJASTHAN')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('SIKKIM')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('TAMIL NADU')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('UTTAR PRADESH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('UTTARANCHAL')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('WEST BENGAL')</query>"
            ' AS ON DATE 02-06-2009
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('NAGALAND')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('ARUNACHAL PRADESH')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('ASSAM')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('MEGHALAYA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('MIZORAM')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('TRIPURA')</query>"
            strSQL = strSQL & "<query>Insert into BankStates(StateName) values ('MANIPUR')</query>"
            strSQL = strSQL & "</BankStates>"
        Catch ex As Exception
            ' On an exception, returns an empty root element, so the caller receives valid XML
            ' with no queries.
            strSQL = "<BankStates>"
            strSQL = strSQL & "</BankStates>"
        End Try
        Return strSQL
    End Function

End Class

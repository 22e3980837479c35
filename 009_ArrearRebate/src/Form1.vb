''' <summary>
''' Drives the module from its command line. Space-separated arguments fill shared globals: company
''' ID, connection type, assessee ID, financial year, open mode, taxable income, and optional server
''' and port. It then checks the MySQL storage engine, creates default tables, refreshes slab rates
''' when the 2025 update is needed, and opens frm_10eannexure1 modally for modes A or C before
''' exiting. FindMYSQLEngine reads ConnectionType and Global_FYear, so it must run after parsing.
''' </summary>
Public Class Form1
    Dim frm As New frm_10eannexure1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim Encargs As String = ""

            Dim CompanyID As String = ""

            EncArgs = Command()

            EncArgs = Trim(EncArgs)


            ' Clearing the log makes it hold only this run's entries; a failed delete is ignored,
            ' and CreateLog then appends to the old file.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\LogArrearRebate.log") Then
                Try
                    System.IO.File.Delete(My.Application.Info.DirectoryPath & "\LogArrearRebate.log")
                Catch ex As Exception
                End Try
            End If


            Dim ObjDb As New DBTransaction
            ObjDb.CreateLog("EncArg = " & EncArgs, Me.Name, "Form1_Load")


            Dim CommandD() As String

            ' An empty command line skips all setup, leaving this form open with nothing done.
            If EncArgs.Length > 0 Then

                ' Fewer than six tokens pushes an index past the array, and the outer Catch
                ' reports it in a message box.
                CommandD = EncArgs.Split(" ".ToCharArray)

                ' Val drops leading zeros and non-numeric text, so "012" becomes "12" and "abc"
                ' becomes "0". With MySQL selected, args "12 1 ..." give DatbaseName "tdscomp12".
                CompanyID = Val(CommandD(0))

                'ConnectionType 0 means MSAccess, 1 means MySql
                ConnectionType = Val(CommandD(1))

                Global_Assessee_ID = Val(CommandD(2))

                Global_FYear = Val(CommandD(3))

                Global_OpenAs = CommandD(4)

                If ConnectionType = 0 Then

                    DatbaseName = "Comp" & CompanyID

                Else

                    DatbaseName = "tdscomp" & CompanyID
                End If

                Glb_TaxableIncome = Val(CommandD(5))


                ' Server and port are optional: "12 1 345 2024 A 500000 localhost 3307" sets both,
                ' while seven tokens set only the server.
                If CommandD.Length > 6 Then

                    Global_ServerName = CommandD(6)

                    If CommandD.Length > 7 Then
                        Global_PortNo = Val(CommandD(7))
                    End If

                End If

                ' InnoDB detection can only clear this flag, so the Access path and any failed
                ' probe keep MyISAM as the default.
                Glb_IsMyISAM = True
                FindMYSQLEngine()

                ObjDb.CreateLog("Global Variabal assigned.", Me.Name, "Form1_Load")

                Dim ObjAccessDBTransaction As New DBTransaction
                Dim CreateDefaultFlag As Boolean = False

                ' The slab-rate update runs only after the initial table creation succeeds; a
                ' failure shows "Database Error." and exits.
                CreateDefaultFlag = ObjAccessDBTransaction.CreateDefaultTables("New")


                If CreateDefaultFlag = True Then
                    If ObjAccessDBTransaction.IsUpdateRequiredForNewYear(2025) = True Then
                        If ObjAccessDBTransaction.CreateDefaultTables("Update") Then
                            ObjDb.CreateLog("Updated Success Slab Rate for 2025", Me.Name, "Form1_Load")
                        End If
                    Else
                        ObjDb.CreateLog("Not required to  Update Slab Rate for 2025", Me.Name, "Form1_Load")
                    End If

                    ObjDb.CreateLog("CreateDefaultTables Executed. Global_Class.Global_OpenAs = " & Global_Class.Global_OpenAs, Me.Name, "Form1_Load")

                    ' Both A and C open the same form; any other mode skips it and goes straight
                    ' to Application.Exit.
                    If Global_Class.Global_OpenAs = "A" Then
                        frm = New frm_10eannexure1
                        frm.ShowDialog()
                        Me.Close()
                    ElseIf Global_Class.Global_OpenAs = "C" Then
                        frm = New frm_10eannexure1
                        frm.ShowDialog()
                        Me.Close()
                    End If
                    Application.Exit()
                Else
                    System.Windows.Forms.MessageBox.Show("Database Error.", "Web-e-TDS")
                    Me.Close()
                    Application.Exit()
                End If

            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Some error occurred. Error : " & ex.Message.ToString(), "Web-e-TDS")
        End Try

    End Sub

    Public Sub FindMYSQLEngine()
        Dim ObjDb As New DBTransaction
        Dim SQLSelect As String
        Try
            If ConnectionType = 1 Then

                Dim obj As New DBTransaction

                ' Only the first returned row is checked, so one InnoDB table listed first under
                ' tdsmain decides the engine for all.
                SQLSelect = "SELECT ENGINE from information_schema.Tables WHERE  TABLE_SCHEMA = 'tdsmain'"

                Dim ds As DataSet = obj.SelectQueryTDS(SQLSelect, Global_FYear)
                Dim str As String = ""
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        str = ds.Tables(0).Rows(0).Item("ENGINE")
                        If UCase(Trim(str)) = UCase("INNODB") Then
                            Glb_IsMyISAM = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ObjDb.CreateLog("Exception = " & ex.Message, Me.Name, "FindMYSQLEngine")
        End Try
    End Sub
End Class

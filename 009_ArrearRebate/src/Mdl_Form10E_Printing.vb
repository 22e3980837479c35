' Builds a Form 10E report as one RTF document by filling bookmark placeholders in RTF section
' templates with database values, then saves and opens the result. PrintForm10E_Word first loads
' the check, uncheck and page-break snippet templates into the module fields. It then runs three
' queries into one DataSet. Each section template is copied, loaded and walked bookmark by
' bookmark: GetBkmkName finds the name and its text node, and SetbkmkValue swaps in the value.
' AppendSchedule chains the filled sections into one tree, with AddPageBreak between some of them.
' RemoveNilbkmk runs once at the end, after all filling, before the tree is saved and launched.
Imports System.Data
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Module Mdl_Form10E_Printing
    ''' <summary>
    ''' Snippet trees loaded at the start of PrintForm10E_Word; SetCheck and AddPageBreak read them,
    ''' so they are Nothing until that load has run.
    ''' </summary>
    Dim objCheck, objUnCheck, objPgBrk As Net.Sgoliver.NRtfTree.Core.RtfTree
    ''' <summary>
    ''' Returns a two-item list: the lowercased, trimmed bookmark name, then the first Text-type
    ''' sibling of the bookmark's enclosing group, which is the node callers overwrite. Any
    ''' exception yields ("", Nothing), and every caller skips that pair.
    ''' </summary>
    Private Function GetBkmkName(ByVal colNd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode) As ArrayList
        Dim arrst As New ArrayList
        Try
            Dim _tmp As String
            Dim _tmpColNode As Net.Sgoliver.NRtfTree.Core.RtfTreeNode
            _tmpColNode = colNd
            ' Skips blank text nodes after the bookmark keyword until one with text is found;
            ' running past the last node throws and lands in the catch.
            While True
                _tmp = _tmpColNode.NextNode.Text.Trim.ToLower
                If _tmp = "" Then
                    _tmpColNode = _tmpColNode.NextNode
                Else
                    Exit While
                End If
            End While
            arrst.Add(_tmp)
            ' The node returned here is what SetbkmkValue later replaces, so the printed value
            ' appears where this text sat in the template.
            Dim _tmpNode As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = colNd.ParentNode.SelectSibling(Net.Sgoliver.NRtfTree.Core.RtfNodeType.Text)
            arrst.Add(_tmpNode)
            Return arrst
        Catch ex As Exception
            arrst.Add("")
            arrst.Add(Nothing)
            Return arrst
        End Try
    End Function
    ''' <summary>
    ''' Swaps the given node for the grandparent group of the "chk" or "unchk" keyword in the loaded
    ''' snippet trees. The insert and the remove sit in separate Try blocks, so the node is still
    ''' removed when the insert throws.
    ''' </summary>
    Private Sub SetCheck(ByVal cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode, ByVal Check As Boolean)
        If Check Then
            Try
                cnd.ParentNode.InsertChild(cnd.Index, objCheck.RootNode.SelectNodes("chk").Item(0).ParentNode.ParentNode)
            Catch ex As Exception

            End Try
            Try
                cnd.ParentNode.RemoveChild(cnd)
            Catch ex As Exception
            End Try
        Else
            Try
                cnd.ParentNode.InsertChild(cnd.Index, objUnCheck.RootNode.SelectNodes("unchk").Item(0).ParentNode.ParentNode)
            Catch ex As Exception

            End Try
            Try
                cnd.ParentNode.RemoveChild(cnd)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Puts a text node holding the value at the old node's index, then removes the old node, so
    ''' the value takes its position. A blank or whitespace value is written as one space. A Nothing
    ''' value makes Trim throw, so nothing is inserted but the old node is still removed.
    ''' </summary>
    Private Sub SetbkmkValue(ByVal cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode, ByVal valu As String)
        Try
            If valu.Trim = "" Then
                valu = " "
            End If
            ' Callers also pass numbers and Objects here; they are converted to String on the
            ' call, and a DBNull argument fails that conversion before this method runs.
            cnd.ParentNode.InsertChild(cnd.Index, New Net.Sgoliver.NRtfTree.Core.RtfTreeNode(Net.Sgoliver.NRtfTree.Core.RtfNodeType.Text, valu, False, 0))
        Catch ex As Exception
        End Try
        Try
            cnd.ParentNode.RemoveChild(cnd)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the first non-blank text after a bookmark keyword, which is the bookmark name
    ''' GetBkmkName reads, with one space. It exits early when the parent group's text is blank.
    ''' </summary>
    Private Sub RemoveNilbkmk(ByVal cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode)
        Try
            Dim _cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = cnd
            If cnd.ParentNode.Text.Trim = "" Then Exit Sub
            While True
                If _cnd.NextNode.Text.Trim.ToLower = "" Then
                    _cnd = _cnd.NextNode
                Else
                    Exit While
                End If
            End While
            ' Same skip-blank walk as GetBkmkName, so the node blanked here is the one that method
            ' read the name from.
            Dim textNode As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = _cnd.NextNode
            textNode.ParentNode.InsertChild(textNode.Index, New Net.Sgoliver.NRtfTree.Core.RtfTreeNode(Net.Sgoliver.NRtfTree.Core.RtfNodeType.Text, " ", False, 0))
            textNode.ParentNode.RemoveChild(textNode)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Must run only after all bookmarks are filled, since it blanks the names GetBkmkName depends
    ''' on. It covers both bkmkstart and bkmkend markers.
    ''' </summary>
    Private Sub RemoveNilbkmk(ByRef _Main As Net.Sgoliver.NRtfTree.Core.RtfTree)
        Try
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In _Main.RootNode.SelectNodes("bkmkstart")
                RemoveNilbkmk(cnd)
            Next
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In _Main.RootNode.SelectNodes("bkmkend")
                RemoveNilbkmk(cnd)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clones the block of sibling nodes starting at the group holding "AddRow"+bkmk and ending
    ''' just before the group holding "Insert"+bkmk, inserting cnt extra copies. Zero or negative
    ''' cnt, or a template without the marker, leaves the tree unchanged.
    ''' </summary>
    Private Sub AddRows(ByVal bkmk As String, ByVal obj As Net.Sgoliver.NRtfTree.Core.RtfTree, ByVal cnt As Integer)
        If cnt >= 0 Then
            Try
                If obj.RootNode.SelectNodes("AddRow" + bkmk.ToString).Count > 0 Then

                    Dim IntStart As Integer = obj.RootNode.SelectNodes("AddRow" + bkmk.ToString).Item(0).ParentNode.ParentNode.Index
                    Dim IntEnd As Integer = obj.RootNode.SelectNodes("Insert" + bkmk.ToString).Item(0).ParentNode.ParentNode.Index
                    Dim rootnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = obj.RootNode.SelectNodes("AddRow" + bkmk.ToString).Item(0).ParentNode.ParentNode.ParentNode
                    ' Trace: a block at indexes 3–4 with IntEnd 5. Each pass clones nodes 3 and 4
                    ' into 5 and 6, pushing earlier copies and the Insert group right. The
                    ' originals never move because inserts land at or after IntEnd, so each pass
                    ' adds one more copy right after the original block.
                    For i As Integer = 0 To cnt - 1
                        For j As Integer = IntStart To IntEnd - 1
                            Dim _nd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = rootnd.ChildNodes(j).CloneNode
                            rootnd.ChildNodes.Insert((IntEnd + j - IntStart), _nd)
                        Next
                    Next
                Else
                End If
                Exit Sub
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Turns every text node in the page-break snippet group, other than the "PgBreak" marker text,
    ''' into a space. It then replaces the group around the second-to-last "Endd" marker in the
    ''' combined tree with that snippet group. With fewer than two Endd markers, Item(Count - 2)
    ''' throws and only the blanking step has taken effect.
    ''' </summary>
    Private Sub AddPageBreak(ByRef ParentTree As Net.Sgoliver.NRtfTree.Core.RtfTree)
        Try
            For Each _cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In objPgBrk.RootNode.SelectNodes("PgBreak").Item(0).ParentNode.ParentNode.SelectNodes(Net.Sgoliver.NRtfTree.Core.RtfNodeType.Text)
                If _cnd.Text.ToLower.Trim <> "PgBreak".ToLower Then
                    _cnd.ParentNode.InsertChild(_cnd.Index, New Net.Sgoliver.NRtfTree.Core.RtfTreeNode(Net.Sgoliver.NRtfTree.Core.RtfNodeType.Text, " ", False, 0))
                    _cnd.ParentNode.RemoveChild(_cnd)
                End If
            Next
            Dim nds As Net.Sgoliver.NRtfTree.Core.RtfNodeCollection = ParentTree.RootNode.SelectNodes("Endd")
            If nds.Count > 0 Then
                Dim st1 As Integer = nds.Item(nds.Count - 2).ParentNode.ParentNode.Index
                nds.Item(nds.Count - 2).ParentNode.ParentNode.ParentNode.InsertChild(st1, objPgBrk.RootNode.SelectNodes("PgBreak").Item(0).ParentNode.ParentNode)
                nds.Item(nds.Count - 2).ParentNode.ParentNode.ParentNode.RemoveChild(nds.Item(nds.Count - 2).ParentNode.ParentNode)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same Endd replacement as AddPageBreak, but inserts a clone of the child tree's first root
    ''' node in place of the marker group. When the parent is Nothing, it adopts the child tree
    ''' itself.
    ''' </summary>
    Private Sub MergeSchedule(ByRef ParentTree As Net.Sgoliver.NRtfTree.Core.RtfTree, ByVal ChildTree As Net.Sgoliver.NRtfTree.Core.RtfTree)
        Try
            If ParentTree Is Nothing Then
                ParentTree = ChildTree
            Else
                Dim nds As Net.Sgoliver.NRtfTree.Core.RtfNodeCollection = ParentTree.RootNode.SelectNodes("Endd")
                If nds.Count > 0 Then
                    Dim st1 As Integer = nds.Item(nds.Count - 2).ParentNode.ParentNode.Index
                    nds.Item(nds.Count - 2).ParentNode.ParentNode.ParentNode.InsertChild(st1, ChildTree.RootNode.ChildNodes.Item(0).CloneNode)
                    nds.Item(nds.Count - 2).ParentNode.ParentNode.ParentNode.RemoveChild(nds.Item(nds.Count - 2).ParentNode.ParentNode)
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The first call makes the parent the child tree object itself, not a copy. Each later call
    ''' adds a clone of the child's first root node at the end of the parent's first root node, so
    ''' sections appear in call order.
    ''' </summary>
    Private Sub AppendSchedule(ByRef ParentTree As Net.Sgoliver.NRtfTree.Core.RtfTree, ByVal ChildTree As Net.Sgoliver.NRtfTree.Core.RtfTree)
        Try
            If ParentTree Is Nothing Then
                ParentTree = ChildTree
            Else
                ParentTree.RootNode.ChildNodes(0).ChildNodes.Add(ChildTree.RootNode.ChildNodes(0).CloneNode)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Joins the characters with " | "; for example "AB1" gives "A | B | 1" and an empty string
    ''' gives "". Declared without a return type, so it returns Object.
    ''' </summary>
    Private Function AddSpaces(ByVal valu As String)
        Dim retnval As String = ""
        Dim cnt As Integer = 0
        For Each chae As Char In valu
            If cnt = 0 Then
                retnval = chae.ToString
            Else
                retnval += " | " + chae.ToString
            End If
            cnt += 1
        Next
        Return retnval
    End Function
    ''' <summary>
    ''' Builds lowercase Roman numerals digit by digit from the ones upward, moving two letters
    ''' along "ivxlcdm" per digit. Thousands are added as uppercase "M". Zero gives "0" and
    ''' negatives get a leading "-".
    ''' </summary>
    Private Function FormatRoman(ByVal n As Integer) As String
        Dim result As String = "0"
        If n <> 0 Then
            Dim absn As Integer = Math.Abs(n)
            Dim rn As String = ""
            Dim d As Integer = 1
            ' Trace for 1994: digit 4 gives "iv"; digit 9 gives "xc" + "iv"; the next 9 gives "cm"
            ' + "xciv"; absn is then 1, so the result is "Mcmxciv".
            Do
                Dim r As Integer = CInt(absn Mod 10)
                absn = absn \ 10
                Select Case r
                    Case 0 To 3
                        ' PadLeft to r plus the current length prepends r copies of the unit
                        ' letter, e.g. r = 3 at d = 1 adds "iii".
                        rn = rn.PadLeft(r + Len(rn), Mid("ivxlcdm", d, 1))
                    Case 4
                        rn = Mid("ivxlcdm", d, 2) + rn
                    Case 5 To 8
                        rn = Mid("ivxlcdm", d + 1, 1) + rn.PadLeft(r - 5 + Len(rn), Mid("ivxlcdm", d, 1))
                    Case 9
                        rn = Mid("ivxlcdm", d, 1) + Mid("ivxlcdm", d + 2, 1) + rn
                End Select
                d = d + 2
            Loop Until d > 5
            rn = rn.PadLeft(absn + Len(rn), "M"c)
            If n < 0 Then rn = "-" + rn
            result = rn
        End If
        Return result
    End Function
    ''' <summary>
    ''' Left-pads with spaces to 17 characters, e.g. "123" gets 14 leading spaces; strings of 17 or
    ''' more characters come back unchanged.
    ''' </summary>
    Private Function ValWithSpace(ByVal str As String) As String
        Dim strlen As Integer = str.Length
        For intval As Integer = 1 To 17 - strlen
            str = " " + str
        Next
        Return str
    End Function
    Public Sub PrintForm10E_Word()
        Dim dsPrint As New DataSet
        Dim MainTree, RelevantTree As Net.Sgoliver.NRtfTree.Core.RtfTree
        Dim newFile As String
        Dim ext As String = ".rtf"
        Try
            ' All three snippet templates must load from the startup folder; any failure shows the
            ' message and exits before any query runs.
            objCheck = New Net.Sgoliver.NRtfTree.Core.RtfTree
            objUnCheck = New Net.Sgoliver.NRtfTree.Core.RtfTree
            objPgBrk = New Net.Sgoliver.NRtfTree.Core.RtfTree
            objCheck.LoadRtfFile(Application.StartupPath + "\Check" + ext)
            objUnCheck.LoadRtfFile(Application.StartupPath + "\UnCheck" + ext)
            objPgBrk.LoadRtfFile(Application.StartupPath + "\PgBreak" + ext)
        Catch ex As Exception
            MessageBox.Show("Please put the templates in the target folder.")
            Exit Sub
        End Try
        Try
            dsPrint = New DataSet
            Dim objTrans As New DBTransaction
            ' Annexure figures for the current assessee and financial year; only the first
            ' returned row is ever read.
            Dim strSql As String = "select ID,CompanyId,FYear,SalArrear,PayGratuity,PayComp,PayPension," & _
                                    "Annexure,IncSalary,IncArrears,TotInc,TaxTotInc,TaxIncSalary," & _
                                    "TaxIncArrears,TaxCompuTableA,Reliefus89 from form10e_annexurei " & _
                                    "where CompanyId=" & Global_Class.Global_Assessee_ID & " and FYear=" & _
                                     Global_Class.Global_FYear & ";"
            Dim dsAnnexureData1 As New DataSet
            dsAnnexureData1 = objTrans.SelectQueryTDS(strSql, Global_Class.Global_FYear)
            ' Each table is added to dsPrint only when its query returns rows. A later lookup of a
            ' missing table yields Nothing, so that bookmark's own Try fails and its template text
            ' is left in place.
            If dsAnnexureData1.Tables(0).Rows.Count <> 0 Then
                dsAnnexureData1.Tables(0).TableName = "Annexure"
                dsPrint.Tables.Add(dsAnnexureData1.Tables(0).Copy)
                dsAnnexureData1 = Nothing
            End If

            ' Prior-year rows ordered by id; the Table A loop maps them to repeated template rows
            ' in this order.
            strSql = "select id,Form10eID,CompanyId,FYear,PreFYear,IncPFYear,ArearPFYear,TotInc,TaxIncPFYear," & _
                                   "TaxTotInc,DiffTax from form10e_annexureipart2 " & _
                                   "where CompanyId=" & Global_Class.Global_Assessee_ID & " and FYear=" & _
                                    Global_Class.Global_FYear & " order by id;"
            Dim dsGridData1 As New DataSet
            dsGridData1 = objTrans.SelectQueryTDS(strSql, Global_Class.Global_FYear)
            If dsGridData1.Tables(0).Rows.Count <> 0 Then
                dsGridData1.Tables(0).TableName = "GridData"
                dsPrint.Tables.Add(dsGridData1.Tables(0).Copy)
                dsGridData1 = Nothing
            End If


            ' Column aliases are the bookmark names used in the templates. Names from GetBkmkName
            ' are lowercased, so matching relies on DataTable column lookups ignoring case. State
            ' keeps its own name and is reached through the cstm_state_c branch.
            strSql = "select strPAN as PAN_C,strEmpName as CompName_C,Block as HouseNo_C,Building as Premises_C,PostOffice as Road_C,SubDiv as Area_C" & _
                        ",City as CompanyCity_C,State,Pin as PinCode_C from mstemployee " & _
                                    "where SerialNo=" & Global_Class.Global_Assessee_ID

            Dim dsAssesseeData As New DataSet
            dsAssesseeData = objTrans.SelectQueryTDS(strSql, Global_Class.Global_FYear)
            If dsAssesseeData.Tables(0).Rows.Count <> 0 Then
                dsAssesseeData.Tables(0).TableName = "AssesseeData"
                dsPrint.Tables.Add(dsAssesseeData.Tables(0).Copy)
                dsAssesseeData = Nothing
            End If
            MainTree = New Net.Sgoliver.NRtfTree.Core.RtfTree
            Try
                ' Each template is copied into RTFReporting and the copy is loaded, leaving the
                ' file under Reports untouched. Throw hands any failure to the outer catch, which
                ' shows the generic error.
                If Not System.IO.Directory.Exists(Application.StartupPath + "\RTFReporting") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\RTFReporting")
                End If
                newFile = Application.StartupPath + "\RTFReporting\Form10E" + ext
                System.IO.File.Copy(Application.StartupPath + "\Reports\10E\Form10E_Main" + ext, newFile, True)
                MainTree.LoadRtfFile(newFile)
            Catch ex As Exception
                Throw
            End Try
            ' Fills each bookmark from the assessee row, with two fixed custom names; names with
            ' no match keep their template text.
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In MainTree.RootNode.SelectNodes("bkmkstart")
                Try
                    Dim arrst As ArrayList = GetBkmkName(cnd)
                    If arrst(0).ToString = "" Or arrst(1) Is Nothing Then
                        Continue For
                    End If
                    If dsPrint.Tables("AssesseeData").Columns.Contains(arrst(0)) Then
                        SetbkmkValue(arrst(1), NullCheckString(dsPrint.Tables("AssesseeData").Rows(0).Item(arrst(0))))
                    ElseIf arrst(0).ToString.ToLower = "cstm_state_c" Then
                        SetbkmkValue(arrst(1), dsPrint.Tables("AssesseeData").Rows(0)("State"))
                    ElseIf arrst(0).ToString.ToLower = "cstm_residentstatus_n" Then
                        SetbkmkValue(arrst(1), "Resident")
                    End If
                Catch ex As Exception
                End Try

            Next
            ' First append, so RelevantTree becomes this section's tree object and later sections
            ' are added into it.
            AppendSchedule(RelevantTree, MainTree)
            ' Annexure Part A Start
            MainTree = New Net.Sgoliver.NRtfTree.Core.RtfTree
            Try
                If Not System.IO.Directory.Exists(Application.StartupPath + "\RTFReporting") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\RTFReporting")
                End If
                newFile = Application.StartupPath + "\RTFReporting\Form10E_Annexure1" + ext
                System.IO.File.Copy(Application.StartupPath + "\Reports\10E\Form10E_Annexure1" + ext, newFile, True)
                MainTree.LoadRtfFile(newFile)
            Catch ex As Exception
                Throw
            End Try
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In MainTree.RootNode.SelectNodes("bkmkstart")
                Try
                    Dim arrst As ArrayList = GetBkmkName(cnd)
                    If arrst(0).ToString = "" Or arrst(1) Is Nothing Then
                        Continue For
                    End If
                    If dsPrint.Tables("Annexure").Columns.Contains(arrst(0)) Then
                        ' Val reads the leading number and Math.Abs drops the sign, so a stored
                        ' "-1500.5" prints as 1500.5. A DBNull becomes " " in NullCheckString and
                        ' prints as 0.
                        SetbkmkValue(arrst(1), Math.Abs(Val(NullCheckString(dsPrint.Tables("Annexure").Rows(0).Item(arrst(0))))))
                    End If
                Catch ex As Exception
                End Try
            Next
            AppendSchedule(RelevantTree, MainTree)

            AddPageBreak(RelevantTree)
            MainTree = New Net.Sgoliver.NRtfTree.Core.RtfTree
            Try
                If Not System.IO.Directory.Exists(Application.StartupPath + "\RTFReporting") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\RTFReporting")
                End If
                newFile = Application.StartupPath + "\RTFReporting\Form10E_Verification" + ext
                System.IO.File.Copy(Application.StartupPath + "\Reports\10E\Form10E_Verification" + ext, newFile, True)
                MainTree.LoadRtfFile(newFile)
            Catch ex As Exception
                Throw
            End Try
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In MainTree.RootNode.SelectNodes("bkmkstart")
                Try
                    Dim arrst As ArrayList = GetBkmkName(cnd)
                    If arrst(0).ToString = "" Or arrst(1) Is Nothing Then
                        Continue For
                    End If

                    If dsPrint.Tables("AssesseeData").Columns.Contains(arrst(0)) Then
                        SetbkmkValue(arrst(1), NullCheckString(dsPrint.Tables("AssesseeData").Rows(0).Item(arrst(0))))
                    ElseIf arrst(0).ToString.ToLower = "cstm_date" Then
                        Dim cnd1 As Net.Sgoliver.NRtfTree.Core.RtfTreeNode = arrst(1)
                        ' Fills the verification date with the current date in day/month/year
                        ' form.
                        SetbkmkValue(cnd1, Date.Now.ToString("dd/MM/yyyy"))
                    End If
                Catch ex As Exception
                End Try
            Next
            AppendSchedule(RelevantTree, MainTree)

            MainTree = New Net.Sgoliver.NRtfTree.Core.RtfTree
            Try
                If Not System.IO.Directory.Exists(Application.StartupPath + "\RTFReporting") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\RTFReporting")
                End If
                newFile = Application.StartupPath + "\RTFReporting\Form10E_Annexure2" + ext
                System.IO.File.Copy(Application.StartupPath + "\Reports\10E\Form10E_Annexure2" + ext, newFile, True)
                MainTree.LoadRtfFile(newFile)
            Catch ex As Exception
                Throw
            End Try
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In MainTree.RootNode.SelectNodes("bkmkstart")
                Try
                    Dim arrst As ArrayList = GetBkmkName(cnd)
                    If arrst(0).ToString = "" Or arrst(1) Is Nothing Then
                        Continue For
                    End If
                    If dsPrint.Tables("Annexure").Columns.Contains(arrst(0)) Then
                        SetbkmkValue(arrst(1), Math.Abs(Val(NullCheckString(dsPrint.Tables("Annexure").Rows(0).Item(arrst(0))))))
                    End If
                Catch ex As Exception
                End Try
            Next
            AppendSchedule(RelevantTree, MainTree)
            ' Second break, again at the second-to-last Endd of the tree built so far.
            AddPageBreak(RelevantTree)
            ' Table A Start
            MainTree = New Net.Sgoliver.NRtfTree.Core.RtfTree
            Try
                If Not System.IO.Directory.Exists(Application.StartupPath + "\RTFReporting") Then
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\RTFReporting")
                End If
                newFile = Application.StartupPath + "\RTFReporting\Form10E_TableA" + ext
                System.IO.File.Copy(Application.StartupPath + "\Reports\10E\Form10E_TableA" + ext, newFile, True)
                MainTree.LoadRtfFile(newFile)
            Catch ex As Exception
                Throw

            End Try
            ' The template already holds one row, so Rows.Count - 1 extra copies give one table
            ' row per GridData row. If the prior-year query returned no rows, GridData was never
            ' added, so no rows are copied and the template row stays unfilled.
            If dsPrint.Tables.Contains("GridData") Then AddRows("1", MainTree, dsPrint.Tables("GridData").Rows.Count - 1)
            ' Counts how often each bookmark name has been seen; the nth occurrence (from 0) reads
            ' GridData row n. With three rows, the first "incpfyear" bookmark gets row 0 and the
            ' third gets row 2.
            Dim bkHash As New Hashtable
            For Each cnd As Net.Sgoliver.NRtfTree.Core.RtfTreeNode In MainTree.RootNode.SelectNodes("bkmkstart")
                Try
                    Dim arrst As ArrayList = GetBkmkName(cnd)
                    If arrst(0).ToString = "" Or arrst(1) Is Nothing Then
                        Continue For
                    End If
                    Dim indexvalu As Integer = -1
                    ' Raises the stored count by one and reads it back, so a repeated name moves
                    ' to the next row.
                    If bkHash.Item(arrst(0)) IsNot Nothing Then
                        indexvalu = bkHash.Item(arrst(0))
                        bkHash.Item(arrst(0)) = indexvalu + 1
                        indexvalu = bkHash.Item(arrst(0))
                    Else
                        bkHash.Add(arrst(0), 0)
                        indexvalu = bkHash.Item(arrst(0))
                    End If
                    ' The row is fetched before any branch. When GridData is absent this throws
                    ' for every bookmark, so total and serial fields stay unfilled too, and a name
                    ' seen more often than there are rows is skipped.
                    Dim drow As DataRow = dsPrint.Tables("GridData").Rows(indexvalu)
                    If dsPrint.Tables("GridData").Columns.Contains(arrst(0)) Then
                        SetbkmkValue(arrst(1), Val(drow.Item(arrst(0))))
                    ElseIf arrst(0).ToString.ToLower = "cstm_srno" Then
                        ' Serial numbers are 1-based, taken from the occurrence count of this
                        ' name.
                        SetbkmkValue(arrst(1), indexvalu + 1)
                    ElseIf arrst(0).ToString.ToLower = "cstm_fyear" Then
                        SetbkmkValue(arrst(1), drow("PreFYear"))
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot2" Then
                        ' Totals sum a column over all GridData rows regardless of the current
                        ' occurrence; a DBNull in that column throws and leaves the placeholder.
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("IncPFYear")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot3" Then
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("ArearPFYear")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot4" Then
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("TotInc")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot5" Then
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("TaxIncPFYear")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot6" Then
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("TaxTotInc")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    ElseIf arrst(0).ToString.ToLower = "cstm_tot7" Then
                        Dim dbColTot As Double = 0
                        For Each dRow1 As DataRow In dsPrint.Tables("GridData").Rows
                            dbColTot += dRow1("DiffTax")
                        Next
                        SetbkmkValue(arrst(1), dbColTot)
                    End If
                Catch ex As Exception
                End Try
            Next
            ' Table A is the last section, so the combined tree is complete after this call.
            AppendSchedule(RelevantTree, MainTree)
            Try
                ' Runs after every section is filled, because blanking bookmark names any earlier
                ' would stop GetBkmkName from finding them.
                RemoveNilbkmk(RelevantTree)
                If Not System.IO.Directory.Exists(Application.StartupPath + "\TDS_Report") Then
                    Try
                        System.IO.Directory.CreateDirectory(Application.StartupPath + "\TDS_Report")
                    Catch
                    End Try
                End If
                Try
                    ' The file name takes the first eight characters of the assessee name with
                    ' spaces removed, then strips slashes. For example, "A B/C Traders" becomes
                    ' "AB/CTrad" and then "ABCTrad", so a name can end up shorter than eight
                    ' characters.
                    RelevantTree.SaveRtf(Application.StartupPath + "\TDS_Report\Form10E" + Left(Global_Class.Global_AssesseeName.Replace(" ", ""), 8).Replace("/", "").Replace("\", "") + ".rtf")
                    ' Opens the saved report with whatever application the system associates with
                    ' .rtf files.
                    System.Diagnostics.Process.Start(Application.StartupPath + "\TDS_Report\Form10E" + Left(Global_Class.Global_AssesseeName.Replace(" ", ""), 8).Replace("/", "").Replace("\", "") + ".rtf")
                Catch ex As Exception
                    ' Any failure to save or open the file lands here, including a report left
                    ' open from an earlier run.
                    MessageBox.Show("Please Close Print Report First Then Print The Form....")
                End Try
            Catch ex As Exception
                MsgBox(ex.Message.ToString)
            End Try
        Catch ex As Exception
            Try
                MsgBox("Error ! Generating Report.", MsgBoxStyle.Critical, "Web-e-TDS")
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Method for Any value that has to be concured in Report
    ''' </summary>
    ''' <param name="NewVal">Any value</param>
    ''' <returns>a single space for a null value, otherwise the value as text; Nothing for types it does not handle</returns>
    ''' <remarks>implicit conversion of dbnull to a blank string for strings, booleans and numbers</remarks>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        ' Numeric values go through Str, which gives a leading space for non-negative numbers and
        ' a "." decimal point, e.g. 25 gives " 25" and -3 gives "-3". Dates and other types return
        ' Nothing, which makes SetbkmkValue remove the placeholder without inserting text.
        If TypeOf (NewVal) Is System.DBNull Then
            Return " "
        ElseIf TypeOf (NewVal) Is String Then
            Return NewVal
        ElseIf TypeOf (NewVal) Is Boolean Then
            If NewVal = True Then
                Return "1"
            Else
                Return "0"
            End If
        ElseIf TypeOf (NewVal) Is Integer Or TypeOf (NewVal) Is Decimal Or TypeOf (NewVal) Is Long Or TypeOf (NewVal) Is Double Or TypeOf (NewVal) Is Single Or TypeOf (NewVal) Is Int64 Or TypeOf (NewVal) Is Int32 Or TypeOf (NewVal) Is Int16 Or TypeOf (NewVal) Is SByte Then
            Return Str(NewVal)
        Else
            Return Nothing
        End If
    End Function
End Module

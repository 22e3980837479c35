''' <summary>
''' Form 15G declarations of one quarter: entered or imported in the grid, saved to Form15G, and
''' exported as the upload CSV or into the Excel template. From FY 2026 the grid has the shorter
''' Form 121 layout.
''' </summary>
Public Class frm_15g
    ''' <summary>
    ''' The quarter whose rows the form shows. Load reads it, so SendOption has to run before Show.
    ''' </summary>
    Dim mdl_Quarter As String = ""

    ''' <summary>
    ''' Each spec is "Name|Header|Kind", 33 columns in all. Name must match the table column and the
    ''' Setdata15G property, because LoadGrid and RowToData go by it. Position is the sheet column
    ''' for import and export, so Status is index 4.
    ''' </summary>
    Public ReadOnly Columns2025() As String = {"UidNo_1|Unique Identification No.|T", "NameofAs_2|Name of Assessee (Declarant)|T", "PanofAs_3|PAN of the Assessee|T", "AadhaarId|Aadhaar Number|T", "Status|Status|T", "Substatus|Sub-Status|T", "PreviousYear|Previous year (P.Y.)|T", "Resstatus_5|Residential Status|T", "Country|Country/Region|T", "Flatdoorblock_7|Flat / Door / Building|T", "RdStLane_8|Road / Street / Block / Sector|T", "Nameofpremises_9|Post Office|T", "Area_Locality_10|Area/ Locality|T", "TownCity_11|District|T", "State_12|State|S", "PIN_13|Pincode|T", "Email_14|Email|T", "StdCode_15|STD Code|T", "TelephoneNo_16|Telephone No.|T", "MobileNo_17|Mobile No.|T", "WhAssessedToTax_18|Whether assessed to tax|T", "YearAssessed_19|Latest assessment year|T", "EstimatedIncome_20|Estimated income for this declaration|N", "EstimatedTotIncome_21|Estimated total income of the P.Y.|N", "TotalNoofForm_22|Total No. of Form 15G filed|N", "AggregateAmt_23|Aggregate amount of income|N", "DateofDeclar_24|Date Declaration received|D", "AmountofincPaid_25|Amount of income paid|N", "DateofPaid_26|Date income paid/credited|D", "IdAccNo_27|Investment/account number|T", "NatureofIncome|Nature of income|T", "Section_28|Section|T", "AmtofIncome_29|Amount of income|N"}
    ''' <summary>
    ''' The Form 121 layout has 20 columns. It adds DOB, PleaseSpecify and PostOffice and has no
    ''' income-detail columns, so its CSV gets no detail file.
    ''' </summary>
    Public ReadOnly Columns2026() As String = {"UidNo_1|Serial No.|T", "NameofAs_2|Name of the declarant|T", "PanofAs_3|PAN|T", "AadhaarId|Aadhaar Number|T", "DOB|Date of Birth|D", "Country|Country|T", "PleaseSpecify|Please Specify|T", "Flatdoorblock_7|Flat / Door / Building|T", "RdStLane_8|Road / Street / Block / Sector|T", "PIN_13|PIN Code / ZIP Code|T", "PostOffice|Post Office|T", "Area_Locality_10|Area / Locality|T", "TownCity_11|District|T", "State_12|State|S", "Email_14|Email id|T", "TelephoneNo_16|Contact number|T", "EstimatedIncome_20|Estimated income for this declaration|N", "EstimatedTotIncome_21|Estimated total income of the tax year|N", "AggregateAmt_23|Aggregate amount of income|N", "DateofDeclar_24|Date declaration received|D"}

    Public Sub SendOption(ByVal quarter As String)
        mdl_Quarter = quarter
        Global_Quarter = quarter
    End Sub

    Private Sub frm_15g_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' AddColumns clears the old columns first. A year of 2026 or later gives the 20-column
        ' layout; earlier years give the 33-column one.
        AddColumns(dgv15G, IIf(Global_FYear >= 2026, Columns2026, Columns2025))
        ' Dates are stored as yyyyMMdd numbers, and values below 16000101 load blank. State codes
        ' load as names.
        LoadGrid(dgv15G, New BLL15G().GetGridData(mdl_Quarter))
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim dlg As New OpenFileDialog
        dlg.Title = "Select Xls File To Import Declarants"
        dlg.Filter = "xls Files|*.xls"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        Try
            ' Rows are appended after the existing ones. Sheet columns map to grid columns by
            ' position, and the first two sheet rows are skipped.
            ImportXls(dgv15G, dlg.FileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Only the PAN is checked. A bad row stops the save before anything reaches BLL15G.
        Dim msg As String = CheckRows(dgv15G)
        If msg <> "" Then
            MessageBox.Show(msg, "Form 15G", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim bll As New BLL15G
        For Each row As DataGridViewRow In dgv15G.Rows
            If row.IsNewRow Then Continue For
            Dim d As New Setdata15G
            ' For example, 5 Apr 2025 becomes 20250405 and MAHARASHTRA becomes code 19. Blank
            ' numbers and dates become 0.
            RowToData(row, d)
            bll.AddData(d)
        Next
        ' The collected rows replace the quarter's saved ones. The call returns False instead of
        ' throwing when the table cannot be written.
        If bll.SaveGridData() Then
            MessageBox.Show("Saved Successfully...")
        Else
            MessageBox.Show("Data could not be saved.")
        End If
    End Sub

    Private Sub btnCSV_Click(sender As Object, e As EventArgs) Handles btnCSV.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "CSV Files|*.csv"
        dlg.FileName = "Form15G.csv"
        ' Before FY 2026, the export also writes Form15gIncomeDetails.csv beside the chosen file.
        If dlg.ShowDialog() = DialogResult.OK Then CSVExport(dgv15G, dlg.FileName, dgv15G)
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "Excel Files|*.xls"
        dlg.FileName = "Form15G.xls"
        ' The export fills a copy of Import\15G.xls from its third row and keeps cell colours.
        If dlg.ShowDialog() = DialogResult.OK Then ExcelExportFromTemplate(dgv15G, dlg.FileName)
    End Sub

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "XML Files|*.xml"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' ValidateXML returns True when it found schema errors, which it lists itself.
        If Not ValidateXML(dlg.FileName, Application.StartupPath & "\Schema\15G\Form15G.xsd") Then
            MessageBox.Show("The XML matches the schema.")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class

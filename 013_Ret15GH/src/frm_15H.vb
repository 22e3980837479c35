''' <summary>
''' Form 15H declarations of one quarter: entered or imported in the grid, saved to Form15H, and
''' exported as the upload CSV with its detail file or into the Excel template.
''' </summary>
Public Class frm_15H
    ''' <summary>
    ''' Quarter chosen through SendOption; Load reads it, so SendOption must run before the form
    ''' loads or the grid is loaded for an empty quarter.
    ''' </summary>
    Dim mdl_Quarter As String = ""

    ''' <summary>
    ''' Each entry is column name, header text and a one-letter kind, split by '|'; D appears only
    ''' on the three date columns, S only on State, and N on the amounts and counts.
    ''' </summary>
    Public ReadOnly Columns15H() As String = {"UidNo_1|Unique Identification No.|T", "NameofAs_2|Name of Assessee (Declarant)|T", "PanofAs_3|PAN of the Assessee|T", "AadhaarId|Aadhaar Number|T", "Dob_4|Date of Birth|D", "PreviousYear|Previous year (P.Y.)|T", "Country|Country/Region|T", "Flatdoorblock_6|Flat / Door / Building|T", "RdStLane_7|Road / Street / Block / Sector|T", "Nameofpremises_8|Post Office|T", "Area_Locality_9|Area/ Locality|T", "TownCity_10|District|T", "State_11|State|S", "PIN_12|Pincode|T", "Email_13|Email|T", "StdCode_14|STD Code|T", "TelephoneNo_15|Telephone No.|T", "MobileNo_16|Mobile No.|T", "WhAssessedToTax_17|Whether assessed to tax|T", "YearAssessed_18|Latest assessment year|T", "EstimatedTotIncome_20|Estimated total income of the P.Y.|N", "EstimatedIncome_19|Estimated income for this declaration|N", "TotalNoofForm_21|Total No. of Form 15H filed|N", "AggregateAmt_22|Aggregate amount of income|N", "DateofDeclar_23|Date Declaration received|D", "AmountofincPaid_24|Amount of income paid|N", "DateofPaid_25|Date income paid/credited|D", "IdAccNo_26|Investment/account number|T", "NatureofIncome|Nature of income|T", "Section_27|Section|T", "AmtofIncome_28|Amount of income|N"}

    Public Sub SendOption(ByVal quarter As String)
        mdl_Quarter = quarter
        ' Global_Quarter receives the same value, so code outside this form sees the quarter too.
        Global_Quarter = quarter
    End Sub

    Private Sub frm_15H_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The columns are added before LoadGrid receives the quarter's saved rows.
        AddColumns(dgv15H, Columns15H)
        LoadGrid(dgv15H, New BLL15H().GetGridData(mdl_Quarter))
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim dlg As New OpenFileDialog
        dlg.Title = "Select Xls File To Import Declarants"
        dlg.Filter = "xls Files|*.xls"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' An import failure is shown only as its message in a box, so the form stays open.
        Try
            ImportXls(dgv15H, dlg.FileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' CheckRows returns an empty string when the rows pass; any other text is shown and
        ' nothing is saved.
        Dim msg As String = CheckRows(dgv15H)
        If msg <> "" Then
            MessageBox.Show(msg, "Form 15H", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim bll As New BLL15H
        For Each row As DataGridViewRow In dgv15H.Rows
            ' The grid's blank editing row is skipped so it is never saved.
            If row.IsNewRow Then Continue For
            Dim d As New Setdata15H
            RowToData(row, d)
            ' Rows are only collected here; SaveGridData writes them all in one call and its
            ' result picks the message.
            bll.AddData(d)
        Next
        If bll.SaveGridData() Then
            MessageBox.Show("Saved Successfully...")
        Else
            MessageBox.Show("Data could not be saved.")
        End If
    End Sub

    Private Sub btnCSV_Click(sender As Object, e As EventArgs) Handles btnCSV.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "CSV Files|*.csv"
        dlg.FileName = "Form15H.csv"
        If dlg.ShowDialog() = DialogResult.OK Then CSVExport15H(dgv15H, dlg.FileName, dgv15H)
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Dim dlg As New SaveFileDialog
        dlg.Filter = "Excel Files|*.xls"
        dlg.FileName = "Form15H.xls"
        If dlg.ShowDialog() = DialogResult.OK Then ExcelExportFromTemplate(dgv15H, dlg.FileName)
    End Sub

    Private Sub btnValidate_Click(sender As Object, e As EventArgs) Handles btnValidate.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "XML Files|*.xml"
        If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The schema is read from Schema\15H\Form15H.xsd under the program's startup folder.
        If Not ValidateXML(dlg.FileName, Application.StartupPath & "\Schema\15H\Form15H.xsd") Then
            MessageBox.Show("The XML matches the schema.")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class

' Declares the designer-managed part of a Windows form: the constructor builds its labels,
' buttons, save-file dialog and grid columns through InitializeComponent, and Dispose releases the
' components container. Public fields let other code holding the form read or set a Double and a
' Boolean flag, while two datasets and a Long identifier hold state shared by the class's methods.
Imports MySql.Data.MySqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs here so every WithEvents control field is assigned before the
    ''' constructor returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True), not during
        ' finalization, and is skipped when the form never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case so the form's window handle and child controls are
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, Handles clauses attach to whatever object the field holds, so assigning a
    ''' new control moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn_exportexcel As WebControl.WebButton
    Friend WithEvents CDLG As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btn_print As WebControl.WebButton
    Friend WithEvents btn_save As WebControl.WebButton
    Friend WithEvents Column_sno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1_year As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column2_totinc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3_sal_arear As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4_tot2and3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5_taxof2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6_taxof4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7_diff As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_viewcalculation As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents lblDOB As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents lblRegime As System.Windows.Forms.Label

    ''' <summary>
    ''' Both public fields start at their defaults, 0 and False, until something assigns them.
    ''' </summary>
    Public relief89_amt As Double = 0

    Public IsUpdateTaxableIncome As Boolean = False

    ''' <summary>
    ''' These datasets are created with the form, so they are never Nothing when first used, and
    ''' MainID stays 0 until assigned.
    ''' </summary>
    Dim ds As New DataSet
    Dim dsupload As New DataSet
    Dim MainID As Long = 0
End Class

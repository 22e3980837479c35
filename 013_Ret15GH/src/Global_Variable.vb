''' <summary>
''' Holds process-wide state that forms read and write directly, as frm_select does: company and
''' database identifiers, database, server and port names, the chosen filing year, quarter, form and
''' return type, shared grid combo cells, and references to the main, 15G, 15H and wait forms.
''' </summary>
Module Global_Variable

    Public Global_CompID As Integer = 0
    Public Global_DBType As Integer = 0

    Public Global_Quarter As String = ""
    Public Global_FormType As String = ""
    Public Global_FYear As String = ""
    Public Global_TAN As String = ""
    Public Global_CompanyName As String = ""
    Public Global_TDSRevNo As String = ""
    Public Global_ReturnType As String = ""

    Public DynamicCBSubStatus_Cell As New DataGridViewComboBoxCell
    Public DynamicCBCountry_Cell As New DataGridViewComboBoxCell
    Public DynamicCBState_Cell As New DataGridViewComboBoxCell

    Public DBMain As String = ""
    Public DBRet15GHMain As String = ""
    Public ServerName As String = ""
    Public Port As String = ""


    Public Glb_IsMyISAM As Boolean


    Public obj_Main As frm_Main


    Public obj_frm_15g As frm_15g
    Public obj_frm_15h As frm_15H


    Public obj_Frm_Wait As Frm_Wait


End Module

' Holds party master records for one year and party ID in two ArrayLists, main and extension, each
' with a public current-record field and its own cursor. getData fills both lists from
' BLL_mstParty and shows index 0 of each. Navigation, removal and the Move methods act on the main
' list only, while addmstParty and addmstPartyExt each append to their own list. Insert sends both
' lists, Update sends only the main list, and the staging-import methods pass their arguments
' straight through to the BLL. mstPartyToDataSet turns the main list into a DataSet by way of each
' record's XML.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports Entity
Imports BLL
Imports System.Runtime.Serialization.Formatters.Binary
Public Class CTRL_mstParty
    Private bll_mstParty As BLL.BLL_mstParty
    Private alist_mstParty As ArrayList
    Private alist_mstPartyExt As ArrayList
    Public Data_mstParty As Entity.Entity_mstParty
    Public Data_mstPartyExt As Entity.Entity_mstPartyExt
    Private row_mstParty As Double
    ''' <summary>
    ''' Set only by getData; every navigation method works through row_mstParty.
    ''' </summary>
    Private row_mstPartyExt As Double
    Public Sub New()
        bll_mstParty = New BLL.BLL_mstParty

        alist_mstParty = New ArrayList
        alist_mstPartyExt = New ArrayList
        Data_mstParty = New Entity.Entity_mstParty
        Data_mstPartyExt = New Entity.Entity_mstPartyExt

    End Sub
    ''' <summary>
    ''' Both cursors are reset before the load. If a list comes back empty, the swallowed index
    ''' error leaves a new, empty object in that Data_ field.
    ''' </summary>
    Public Sub getData(ByVal Fyear As Integer, ByVal PartyID As Integer, ByVal DatabaseName As String)
        row_mstParty = 0
        row_mstPartyExt = 0

        bll_mstParty.getData(Fyear, PartyID, alist_mstParty, alist_mstPartyExt, DatabaseName)

        Try
            Data_mstParty = alist_mstParty(CInt(row_mstParty))
        Catch ex As Exception
            Data_mstParty = New Entity.Entity_mstParty
        End Try
        Try
            Data_mstPartyExt = alist_mstPartyExt(CInt(row_mstPartyExt))

        Catch ex As Exception
            Data_mstPartyExt = New Entity.Entity_mstPartyExt
        End Try

    End Sub
    Public Function Insert(ByVal Fyear As Integer, ByVal DatabaseName As String) As Boolean
        Return New BLL.BLL_mstParty().Insert(Fyear, alist_mstParty, alist_mstPartyExt, DatabaseName)
    End Function
    Public Function InsertChallanFromStaging(ByVal obj_PushPartyMaster As List(Of Entity.Entity_PushChallanMaster)) As List(Of Entity.Push_ErrorList)
        Return New BLL.BLL_mstParty().InsertChallanFromStaging(obj_PushPartyMaster)
    End Function
    ''' <summary>
    ''' sbIds is ByRef, so if the BLL call assigns a new StringBuilder the caller receives it;
    ''' IsDirectUpload defaults to False.
    ''' </summary>
    Public Function Insert27FromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        Return New BLL.BLL_mstParty().Insert27FromStagingByProc_New(ds, sbIds, IsDirectUpload)
    End Function
    Public Function InsertFromStagingByProc_New(ByVal ds As DataSet, ByRef sbIds As StringBuilder, Optional IsDirectUpload As Boolean = False) As DataTable
        Return New BLL.BLL_mstParty().InsertFromStagingByProc_New(ds, sbIds, IsDirectUpload)
    End Function
    Public Function CheckMstPartyExtUpdated() As Boolean
        Try
            ' Any exception is reported as False.
            Return New BLL.BLL_mstParty().CheckMstPartyExtUpdated()
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub Update(ByVal DatabaseName As String)
        Dim objbll_mstParty As New BLL.BLL_mstParty
        objbll_mstParty.Update(alist_mstParty, DatabaseName)
    End Sub
    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)
        Dim objbll_mstParty As New BLL.BLL_mstParty
        ' Deletes by compID directly through the BLL; the in-memory lists are left as they are.
        objbll_mstParty.Delete(compID, DatabaseName)
    End Sub
    Public Function CountmstParty() As Double
        Try
            Return alist_mstParty.Count
        Catch ex As Exception

        End Try
    End Function
    Public Function RemovemstParty() As Boolean
        Try
            ' Removes at row_mstParty, not at a record reached by MoveAbsolutemstParty or
            ' MoveLastmstParty; later items shift down, and Data_mstParty still refers to the
            ' removed record.
            alist_mstParty.RemoveAt(CInt(row_mstParty))
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function MoveNextmstParty() As Boolean
        Try
            ' The cursor advances first, so with two records and the cursor at 0 a call returns
            ' True and the next returns False, leaving the cursor at 2.
            row_mstParty += 1
            Data_mstParty = alist_mstParty(CInt(row_mstParty))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MovePreviousmstParty() As Boolean
        Try
            row_mstParty -= 1
            ' The cursor is clamped at zero, so at the first record MovePrevious reloads index 0
            ' and returns True if the list is not empty.
            If row_mstParty < 0 Then row_mstParty = 0
            Data_mstParty = alist_mstParty(CInt(row_mstParty))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub addmstParty()
        ' Stores the current object's reference and starts a new one; the cursor is unchanged.
        alist_mstParty.Add(Data_mstParty)
        Data_mstParty = New Entity.Entity_mstParty
    End Sub
    Public Sub addmstPartyExt()
        alist_mstPartyExt.Add(Data_mstPartyExt)
        Data_mstPartyExt = New Entity.Entity_mstPartyExt
    End Sub
    Public Function MoveAbsolutemstParty(ByVal row As Double) As Boolean
        Try
            ' CInt rounds halves to even, so 1.5 and 2.5 both read index 2; row_mstParty is not
            ' updated.
            Data_mstParty = alist_mstParty(CInt(row))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function MoveLastmstParty() As Boolean
        Try
            ' On an empty list the index is -1, the read throws, and False is returned.
            Data_mstParty = alist_mstParty(alist_mstParty.Count - 1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function InitmstParty() As Boolean
        Try
            row_mstParty = 0
            Try
                Data_mstParty = alist_mstParty(CInt(row_mstParty))
            Catch ex As Exception
            End Try
            ' Returns True even when the list is empty, with Data_mstParty unchanged.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function mstPartyToDataSet() As DataSet
        Dim dt_mstParty As New DataTable("mstParty")
        Dim ds_Party As New DataSet
        Dim BulidString As New StringBuilder

        ' These 16 untyped string columns form the layout that ReadXml fills, because IgnoreSchema
        ' reads into the existing table and discards data that does not match it.
        dt_mstParty.Columns.Add("ID")
        dt_mstParty.Columns.Add("PName")
        dt_mstParty.Columns.Add("Block1")
        dt_mstParty.Columns.Add("Build2")
        dt_mstParty.Columns.Add("PostOffice3")
        dt_mstParty.Columns.Add("SubDivi4")
        dt_mstParty.Columns.Add("District")
        dt_mstParty.Columns.Add("State")
        dt_mstParty.Columns.Add("Pincode")
        dt_mstParty.Columns.Add("Residency")
        dt_mstParty.Columns.Add("PANNo")
        dt_mstParty.Columns.Add("Status")
        dt_mstParty.Columns.Add("TDSCertificate")
        dt_mstParty.Columns.Add("PartyDisplayName")
        dt_mstParty.Columns.Add("SurCessApply")
        dt_mstParty.Columns.Add("CountryName")
     
        ds_Party.Tables.Add(dt_mstParty)

        Dim enumerator_mstParty As IEnumerator
        Dim obj_mstParty As Entity.Entity_mstParty
        enumerator_mstParty = alist_mstParty.GetEnumerator()
        ' Each record's XML root element is appended inside a single <root> wrapper so the
        ' combined text is one well-formed document; an empty list yields only the wrapper and an
        ' empty table.
        BulidString.Append("<root>")
        While enumerator_mstParty.MoveNext
            obj_mstParty = New Entity.Entity_mstParty
            obj_mstParty = enumerator_mstParty.Current
            BulidString.Append(obj_mstParty.ToXML().DocumentElement.OuterXml)
        End While
        BulidString.Append("</root>")
        Dim xmlSR As New StringReader(BulidString.ToString())
        ' IgnoreSchema maps elements by name, so only record elements named like the mstParty
        ' table, and child elements named like its columns, become rows and values.
        ds_Party.ReadXml(xmlSR, XmlReadMode.IgnoreSchema)
        Return ds_Party
    End Function
End Class

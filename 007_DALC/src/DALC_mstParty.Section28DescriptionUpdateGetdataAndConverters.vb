' Party master data access for the DALC_mstParty class. Getdata reads one party's mstParty and
' mstPartyExt rows and turns them into entity lists. Update writes such entities back by ID. Both
' pick the Access or MySQL transaction object from DALC_GlobalVar.ConnectionType.
' Get28SectionDescription maps a 206C party's Y/N category flags, and its Rate where no
' certificate is recorded, to a fixed description text. GetNumberDate turns an eight-digit
' yyyymmdd integer into a Date, and LoadSectiondetails loads the party-independent section rows
' for one form. The methods share the class fields strSQL and the two transaction objects, and
' Update recreates those objects on each call.
Imports Entity
Partial Public Class DALC_mstParty



    ''' <summary>
    ''' Returns "" unless Section, trimmed and upper-cased, equals 206C. Section must not be
    ''' Nothing, because Trim is called on it. Flags are compared case-sensitively to "Y", so "y" or
    ''' "N" count as unset, and when no flag is set the result stays "".
    ''' </summary>
    Public Function Get28SectionDescription(ByVal objPartyMasetr As Entity.GST_Push28PartyMaster) As String
        Dim SectionDesc As String = ""
        If objPartyMasetr.Section.Trim.ToUpper = "206C" Then
            ' With a certificate number, the first flag set to Y in the fixed order below decides
            ' the text, and Rate is ignored.
            If Not String.IsNullOrEmpty(objPartyMasetr.CertificateNo) Then
                If objPartyMasetr.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf objPartyMasetr.Is_Services_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf objPartyMasetr.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = "Y" Then
                    SectionDesc = "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf objPartyMasetr.Is_Tendu_leaves = "Y" Then
                    SectionDesc = "Tendu leaves"
                ElseIf objPartyMasetr.Is_Mining_and_Quarrying = "Y" Then
                    SectionDesc = "Mining and Quarrying"
                ElseIf objPartyMasetr.Is_Scrap = "Y" Then
                    SectionDesc = "Scrap"
                ElseIf objPartyMasetr.Is_Parking_Lot = "Y" Then
                    SectionDesc = "Parking Lot"
                ElseIf objPartyMasetr.Is_Toll_Plaza = "Y" Then
                    SectionDesc = "Toll Plaza"
                ElseIf objPartyMasetr.Is_Any_other_forest_product_not_being_timber_or_tendu_leave = "Y" Then
                    SectionDesc = "Any other forest product not being timber or tendu leave"
                ElseIf objPartyMasetr.Is_Timber_obtained_under_any_mode_other_than_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under any mode other than forest lease"
                ElseIf objPartyMasetr.Is_Timber_obtained_under_a_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under a forest lease"
                ElseIf objPartyMasetr.Is_Alcoholic_liquor_for_human_consumption = "Y" Then
                    SectionDesc = "Alcoholic liquor for human consumption"
                ElseIf objPartyMasetr.Is_Purchase_of_Coal_Lignite_or_Iron_Ore = "Y" Then
                    SectionDesc = "Purchase of Coal,Lignite or Iron Ore"
                ElseIf objPartyMasetr.Is_Purchase_of_Bullion_or_Jewellery = "Y" Then
                    SectionDesc = "Purchase of Bullion or Jewellery"
                End If
            Else


                ' Without a certificate, a flag whose paired Rate also matches wins over flags
                ' listed earlier. For example, Rate 2.5 with both the sale-of-goods and
                ' forest-lease timber flags set fails the sale test, which needs Rate 1, and
                ' returns the timber text. The certificate test inside each condition always holds
                ' in this branch.
                If (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Services_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = "Y" Then
                    SectionDesc = "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf (objPartyMasetr.Rate = 5 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Tendu_leaves = "Y" Then
                    SectionDesc = "Tendu leaves"
                ElseIf (objPartyMasetr.Rate = 2 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Mining_and_Quarrying = "Y" Then
                    SectionDesc = "Mining and Quarrying"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Scrap = "Y" Then
                    SectionDesc = "Scrap"
                ElseIf (objPartyMasetr.Rate = 2 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Parking_Lot = "Y" Then
                    SectionDesc = "Parking Lot"
                ElseIf (objPartyMasetr.Rate = 2 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Toll_Plaza = "Y" Then
                    SectionDesc = "Toll Plaza"
                ElseIf (objPartyMasetr.Rate = 2.5 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Any_other_forest_product_not_being_timber_or_tendu_leave = "Y" Then
                    SectionDesc = "Any other forest product not being timber or tendu leave"
                ElseIf (objPartyMasetr.Rate = 2.5 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Timber_obtained_under_any_mode_other_than_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under any mode other than forest lease"
                ElseIf (objPartyMasetr.Rate = 2.5 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Timber_obtained_under_a_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under a forest lease"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Alcoholic_liquor_for_human_consumption = "Y" Then
                    SectionDesc = "Alcoholic liquor for human consumption"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Purchase_of_Coal_Lignite_or_Iron_Ore = "Y" Then
                    SectionDesc = "Purchase of Coal,Lignite or Iron Ore"
                ElseIf (objPartyMasetr.Rate = 1 AndAlso String.IsNullOrEmpty(objPartyMasetr.CertificateNo)) And objPartyMasetr.Is_Purchase_of_Bullion_or_Jewellery = "Y" Then
                    SectionDesc = "Purchase of Bullion or Jewellery"
                ElseIf objPartyMasetr.Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Sale of other goods for which cash received exceeds 2 lacs"
                ElseIf objPartyMasetr.Is_Services_for_which_cash_received_exceeds_2_lacs = "Y" Then
                    SectionDesc = "Services (TDS not deducted) for which cash received exceeds 2 lacs"
                ElseIf objPartyMasetr.Is_Sale_of_Motor_vehicle_of_more_than_10_lacs = "Y" Then
                    SectionDesc = "Sale of Motor vehicle of more than Rs. 10 lacs(even if no cash payment)"
                ElseIf objPartyMasetr.Is_Tendu_leaves = "Y" Then
                    SectionDesc = "Tendu leaves"
                ElseIf objPartyMasetr.Is_Mining_and_Quarrying = "Y" Then
                    SectionDesc = "Mining and Quarrying"
                ElseIf objPartyMasetr.Is_Scrap = "Y" Then
                    SectionDesc = "Scrap"
                ElseIf objPartyMasetr.Is_Parking_Lot = "Y" Then
                    SectionDesc = "Parking Lot"
                ElseIf objPartyMasetr.Is_Toll_Plaza = "Y" Then
                    SectionDesc = "Toll Plaza"
                ElseIf objPartyMasetr.Is_Any_other_forest_product_not_being_timber_or_tendu_leave = "Y" Then
                    SectionDesc = "Any other forest product not being timber or tendu leave"
                ElseIf objPartyMasetr.Is_Timber_obtained_under_any_mode_other_than_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under any mode other than forest lease"
                ElseIf objPartyMasetr.Is_Timber_obtained_under_a_forest_lease = "Y" Then
                    SectionDesc = "Timber obtained under a forest lease"
                ElseIf objPartyMasetr.Is_Alcoholic_liquor_for_human_consumption = "Y" Then
                    SectionDesc = "Alcoholic liquor for human consumption"
                ElseIf objPartyMasetr.Is_Purchase_of_Coal_Lignite_or_Iron_Ore = "Y" Then
                    SectionDesc = "Purchase of Coal,Lignite or Iron Ore"
                ElseIf objPartyMasetr.Is_Purchase_of_Bullion_or_Jewellery = "Y" Then
                    SectionDesc = "Purchase of Bullion or Jewellery"
                End If
            End If

        End If
        Return SectionDesc

    End Function

    ''' <summary>
    ''' Splits the integer's decimal text into the first four digits as year, the next two as month
    ''' and the last two as day, so 20230415 gives 15 April 2023. Only eight-digit values with a
    ''' valid month and day work. 1234567 yields month 45, and a negative value yields a negative
    ''' year, and both make the Date constructor throw.
    ''' </summary>
    Public Function GetNumberDate(ByVal Number_To_Date As Integer) As Date
        ' Zero is treated as 1 April 1900, so from here on the value given to Val is never zero.
        If Number_To_Date = 0 Then Number_To_Date = 19000401
        If Val(CStr(Number_To_Date)) <> 0 Then
            Return New Date(CInt(Val(Left(CStr(Number_To_Date), 4))), CInt(Val(Left(Right(CStr(Number_To_Date), 4), 2))), CInt(Val(Right(Right(CStr(Number_To_Date), 4), 2))))
        Else
            Return Date.FromOADate(1)
        End If
    End Function


    ''' <summary>
    ''' Writes each Entity_mstParty in the list to mstParty, then each Entity_mstPartyExt to
    ''' mstPartyExt, through the Access or MySQL transaction object. Returns True unless some update
    ''' threw. When ConnectionType is neither type, nothing is written and True is returned.
    ''' </summary>
    Public Function Update(ByVal FYear As Integer, ByVal alist_mstParty As System.Collections.ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both transaction fields are replaced on every call, whichever connection type is used
        ' below.
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim blnUpdated As Boolean = True

        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                ' Items of other types are left to the mstPartyExt pass. A failure ends this
                ' pass and makes Update return False.
                For Each T As Object In alist_mstParty
                    If Not TypeOf T Is Entity_mstParty Then Continue For
                    Dim entity_mstParty As New Entity_mstParty
                    entity_mstParty = CType(T, Entity_mstParty)
                    Dim alist_para As New ArrayList
                    alist_para.Add("ID")
                    obj_DBTransactionAccess.UpdateQueryTDS("ID", alist_para, 0, entity_mstParty, "mstParty", 2011, DatabaseName)

                Next
            Catch ex As Exception
                blnUpdated = False
            End Try
            ' This pass runs even when the mstParty pass failed, so extension rows can be written
            ' while party rows were not. Nothing here undoes updates that already succeeded.
            Try
                For Each T As Object In alist_mstParty
                    If Not TypeOf T Is Entity_mstPartyExt Then Continue For
                    Dim entity_mstPartyExt As New Entity_mstPartyExt
                    entity_mstPartyExt = CType(T, Entity_mstPartyExt)
                    Dim alist_para As New ArrayList
                    alist_para.Add("ID")
                    obj_DBTransactionAccess.UpdateQueryTDS("ID", alist_para, 0, entity_mstPartyExt, "mstPartyExt", 2011, DatabaseName)

                Next
            Catch ex As Exception
                blnUpdated = False
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            ' Same two passes as the Access branch, in the same order and with the same
            ' stop-on-first-error behavior, but through the MySQL transaction object.
            Try
                For Each T As Object In alist_mstParty
                    If Not TypeOf T Is Entity_mstParty Then Continue For
                    Dim entity_mstParty As New Entity_mstParty
                    entity_mstParty = CType(T, Entity_mstParty)
                    Dim alist_para As New ArrayList
                    alist_para.Add("ID")
                    obj_DBTransactionMySQL.UpdateQueryTDS("ID", alist_para, 0, entity_mstParty, "mstParty", 2011, DatabaseName)

                Next
            Catch ex As Exception
                blnUpdated = False
            End Try
            Try
                For Each T As Object In alist_mstParty
                    If Not TypeOf T Is Entity_mstPartyExt Then Continue For
                    Dim entity_mstPartyExt As New Entity_mstPartyExt
                    entity_mstPartyExt = CType(T, Entity_mstPartyExt)
                    Dim alist_para As New ArrayList
                    alist_para.Add("ID")
                    obj_DBTransactionMySQL.UpdateQueryTDS("ID", alist_para, 0, entity_mstPartyExt, "mstPartyExt", 2011, DatabaseName)

                Next
            Catch ex As Exception
                blnUpdated = False
            End Try

        End If
        Return blnUpdated

    End Function

    ''' <summary>
    ''' Returns a two-item ArrayList: item 0 holds the Entity_mstParty list for this ID, and item 1
    ''' the Entity_mstPartyExt list for this PartyId. Callers should check the count, since a
    ''' conversion failure leaves fewer items and a failure while loading returns Nothing.
    ''' </summary>
    Public Function Getdata(ByVal FYear As Integer, ByVal PartyID As Integer, ByVal DatabaseName As String) As System.Collections.ArrayList

        Dim aList_mstParty As New ArrayList
        Dim aList_mstPartyExt As New ArrayList

        Dim aList As New ArrayList
        Dim ht As New Hashtable


        Try
            'aList is the collection of Tables
            'ht is the collection of all the select queries for the tables in the list and the ht also contains the name of the tables

            strSQL = "Select * from mstParty where ID=" & PartyID
            ' strSQL is a class field reused for both queries, so each text is stored in ht before
            ' the next assignment overwrites it. The key is the table name the returned DataSet
            ' will carry.
            ht.Add("mstParty", strSQL)

            ' Extension rows are matched on their PartyId column rather than their own ID, so this
            ' query may return zero, one or several rows for the party.
            strSQL = "Select * from mstPartyExt where PartyId=" & PartyID
            ht.Add("mstPartyExt", strSQL)

            Dim ds As New System.Data.DataSet

            ' If ConnectionType is neither type, ds stays an empty DataSet and ds.Tables returns
            ' Nothing, so each converter then yields a list holding one blank entity.
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then 'Access
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                'ds contains all the tables inside of it with the same name ass that given in the HT
                ds = obj_DBTransactionAccess.GetDataTDS(ht, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds = obj_DBTransactionMySQL.GetDataTDS(ht, FYear, DatabaseName)
            End If

            ' Errors here are swallowed, so aList comes back holding only the lists built before
            ' the failure.
            Try
                aList_mstParty = ConvertmstParty(ds.Tables("mstParty"))
                aList.Add(aList_mstParty)

                aList_mstPartyExt = ConvertmstPartyExt(ds.Tables("mstPartyExt"))
                aList.Add(aList_mstPartyExt)
            Catch ex As Exception

            End Try

            ' If anything earlier in the outer Try throws, its handler swallows the error and the
            ' function ends without a Return, so the caller gets Nothing.
            Return aList
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Builds one Entity_mstParty per row, in row order, by letting DataSetToEntity fill it from
    ''' the DataRow. An empty table gives an empty list. If DT is Nothing or a row fails to load,
    ''' the entities built so far are kept and one blank Entity_mstParty is appended, so the list is
    ''' never empty after a failure.
    ''' </summary>
    Private Function ConvertmstParty(ByVal DT As System.Data.DataTable) As System.Collections.ArrayList
        Dim aList As New System.Collections.ArrayList
        Dim entity_mstParty As Entity_mstParty
        Try
            For Each DR As DataRow In DT.Rows
                entity_mstParty = New Entity_mstParty
                entity_mstParty.DataSetToEntity(DR)
                aList.Add(entity_mstParty)
            Next
            Return aList
        Catch ex As Exception
            entity_mstParty = New Entity_mstParty
            aList.Add(entity_mstParty)
            Return aList
        End Try

    End Function
    ''' <summary>
    ''' Same conversion as ConvertmstParty but for Entity_mstPartyExt, including the blank entity
    ''' appended on failure.
    ''' </summary>
    Private Function ConvertmstPartyExt(ByVal DT As System.Data.DataTable) As System.Collections.ArrayList
        Dim aList As New System.Collections.ArrayList
        Dim entity_mstPartyExt As Entity_mstPartyExt
        Try
            For Each DR As DataRow In DT.Rows
                entity_mstPartyExt = New Entity_mstPartyExt
                entity_mstPartyExt.DataSetToEntity(DR)
                aList.Add(entity_mstPartyExt)
            Next

            Return aList
        Catch ex As Exception
            entity_mstPartyExt = New Entity_mstPartyExt
            aList.Add(entity_mstPartyExt)
            Return aList
        End Try
    End Function
    ''' <summary>
    ''' Load Section Detail
    ''' </summary>
    Public Function LoadSectiondetails(ByVal DatabaseName As String, ByVal Fyear As String, ByVal FormType As String) As System.Data.DataSet
        ' Returns the SectionDetail rows for one form in a table named SectionDetail. Every
        ' failure, including a non-numeric FormType or Fyear, is swallowed, and the empty DataSet
        ' created here is returned instead.
        Dim ds As New System.Data.DataSet
        Try
            Dim objDB_General As New DALC_General
            Dim objDALC_GetDataSet As New DALC_GetDataSet
            Dim dicTableQuery As New Generic.Dictionary(Of String, String)
            Dim lngFormType As Long
            ' FormType is parsed with the invariant culture and formatted back the same way, so
            ' only a plain integer reaches the query text. The ArgumentException thrown here is
            ' caught below, so callers see an empty DataSet rather than the exception.
            If FormType Is Nothing OrElse Not Long.TryParse(FormType.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lngFormType) Then
                Throw New ArgumentException("FormType must be numeric.", "FormType")
            End If
            ' Keeps only default rows, where partyId is 0 or null, that have both SectionNewITAct
            ' and CodeNewITAct filled, sorted by TaxSection.
            dicTableQuery.Add("SectionDetail", "Select TaxSection,SectionNewITAct, CodeNewITAct from SectionDetail where (partyId=0 Or partyId is Null) and (SectionNewITAct<>'' and CodeNewITAct<>'') And form= " & lngFormType.ToString(System.Globalization.CultureInfo.InvariantCulture) & " order by TaxSection")

            ' Fyear is converted with CInt, so a non-numeric year throws and also ends in the
            ' empty DataSet.
            ds = objDALC_GetDataSet.GetDataSetAB(dicTableQuery, CInt(Fyear), "SectionDetail", DatabaseName)
        Catch ex As Exception
        End Try
        Return ds
    End Function


End Class

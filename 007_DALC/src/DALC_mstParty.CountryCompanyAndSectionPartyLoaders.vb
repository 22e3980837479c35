' Fills shared lookup data for party and company work: a fixed table mapping country names to
' numbers, a company dataset, and hash tables keyed by PAN, section detail and document number.
' LoadCompany has to run before GetCompName, because GetCompName reads the dsComp dataset that
' LoadCompany fills, and GetCompName in turn writes drowDes and IsCoreDb. LoadSectionWithParty
' hands its dataset back to the caller. LoadSectionWithPartyNew returns nothing and instead
' rebuilds HS_glbSection, HS_glbParty and HS_glb26Deduction. LoadCompany and both section loaders
' catch every exception, so a failure shows only as False, an empty dataset or empty tables.
Imports ExtExpress
Imports Express
Imports RegistrationCommn
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Linq
Partial Public Class DALC_mstParty

    ''' <summary>
    ''' Maps upper-case country names to fixed integer codes in the shared HS_glbCountry. Because
    ''' the codes are written here, a name always gets the same code. Hashtable keys compare strings
    ''' exactly and case-sensitively by default, so callers must pass the spelling used here:
    ''' "INDIA" finds 112, but "India" or "INDIA " finds nothing.
    ''' </summary>
    Function LoadCountry()
        If HS_glbCountry Is Nothing Then HS_glbCountry = New Hashtable()

        ' The table is filled only while it is empty, so repeated calls do not add entries twice.
        ' Hashtable.Add throws ArgumentException on a duplicate key, so any new name must differ
        ' from every existing key. If an Add threw partway through, the table would stay partly
        ' filled, and later calls would skip it because Count is above zero.
        If HS_glbCountry.Count <= 0 Then
            ' Several places appear under more than one form, for example "GUERNSEY" as 101 and
            ' "BAILIWICK OF GUERNSEY" as 19. Each form gets its own number, so code that compares
            ' numbers treats such forms as different countries.
            HS_glbCountry.Add("AKROTIRI", 1)
            HS_glbCountry.Add("AFGHANISTAN", 2)
            HS_glbCountry.Add("ALBANIA", 3)
            HS_glbCountry.Add("ALGERIA", 4)
            HS_glbCountry.Add("AMERICAN SAMOA", 5)
            HS_glbCountry.Add("ANDORRA", 6)
            HS_glbCountry.Add("ANGOLA", 7)
            HS_glbCountry.Add("ANGUILLA", 8)
            HS_glbCountry.Add("ANTARCTICA", 9)
            HS_glbCountry.Add("ANTIGUA AND BARBUDA", 10)
            HS_glbCountry.Add("ARGENTINA", 11)
            HS_glbCountry.Add("ARMENIA", 12)
            HS_glbCountry.Add("ARUBA", 13)
            HS_glbCountry.Add("ASHMORE AND CARTIER ISLANDS", 14)
            HS_glbCountry.Add("AUSTRALIA", 15)
            HS_glbCountry.Add("AUSTRIA", 16)
            HS_glbCountry.Add("AZERBAIJAN", 17)
            HS_glbCountry.Add("BAHRAIN", 18)
            HS_glbCountry.Add("BAILIWICK OF GUERNSEY", 19)
            HS_glbCountry.Add("BAILIWICK OF JERSEY", 20)
            HS_glbCountry.Add("BAKER ISLAND", 21)
            HS_glbCountry.Add("BANGLADESH", 22)
            HS_glbCountry.Add("BARBADOS", 23)
            HS_glbCountry.Add("BELARUS", 24)
            HS_glbCountry.Add("BELGIUM", 25)
            HS_glbCountry.Add("BELIZE", 26)
            HS_glbCountry.Add("BENIN PORTO", 27)
            HS_glbCountry.Add("BERMUDA", 28)
            HS_glbCountry.Add("BHUTAN", 29)
            HS_glbCountry.Add("BOLIVIA", 30)
            HS_glbCountry.Add("BOSNIAAND HERZEGOVINA", 31)
            HS_glbCountry.Add("BOTSWANA", 32)
            HS_glbCountry.Add("BOUVET ISLAND", 33)
            HS_glbCountry.Add("BRAZIL", 34)
            HS_glbCountry.Add("BRITISH INDIAN OCEAN TERRITORY", 35)
            HS_glbCountry.Add("BRUNEI", 36)
            HS_glbCountry.Add("BULGARIA", 37)
            HS_glbCountry.Add("BURKINA FASO", 38)
            HS_glbCountry.Add("BURUNDI", 39)
            HS_glbCountry.Add("CAMBODIA", 40)
            HS_glbCountry.Add("CAMEROON", 41)
            HS_glbCountry.Add("CANADA", 42)
            HS_glbCountry.Add("CAPE VERDE", 43)
            HS_glbCountry.Add("CAYMAN ISLANDS", 44)
            HS_glbCountry.Add("CENTRAL AFRICAN REPUBLIC", 45)
            HS_glbCountry.Add("CHAD", 46)
            HS_glbCountry.Add("CHILE", 47)
            HS_glbCountry.Add("CHINA", 48)
            HS_glbCountry.Add("CHRISTMAS ISLAND", 49)
            HS_glbCountry.Add("CLIPPERTON ISLAND", 50)
            HS_glbCountry.Add("COCOS (KEELING) ISLANDS", 51)
            HS_glbCountry.Add("COLOMBIA", 52)
            HS_glbCountry.Add("COMMONWEALTH OF PUERTO RICO", 53)
            HS_glbCountry.Add("COMMONWEALTH OF THE NORTHERN MARIANA ISLANDS", 54)
            HS_glbCountry.Add("COMOROS", 55)
            HS_glbCountry.Add("CONGO,DEMOCRATIC REPUBLIC OF THE", 56)
            HS_glbCountry.Add("CONGO,REPUBLIC OF THE", 57)
            HS_glbCountry.Add("COOK ISLANDS", 58)
            HS_glbCountry.Add("CORAL SEA ISLANDS", 59)
            HS_glbCountry.Add("CORAL SEA ISLANDS TERRITORY", 60)
            HS_glbCountry.Add("COSTA RICA", 61)
            HS_glbCountry.Add("COTE D'IVOIRE", 62)
            HS_glbCountry.Add("CROATIA", 63)
            HS_glbCountry.Add("CUBA", 64)
            HS_glbCountry.Add("CYPRUS", 65)
            HS_glbCountry.Add("CZECH REPUBLIC", 66)
            HS_glbCountry.Add("DENMARK", 67)
            HS_glbCountry.Add("DEPARTMENTAL COLLECTIVITY OF MAYOTTE", 68)
            HS_glbCountry.Add("DHEKELIA", 69)
            HS_glbCountry.Add("DJIBOUTI", 70)
            HS_glbCountry.Add("DOMINICA", 71)
            HS_glbCountry.Add("DOMINICAN REPUBLIC", 72)
            HS_glbCountry.Add("EAST TIMOR(TIMORLASTE)", 73)
            HS_glbCountry.Add("ECUADOR", 74)
            HS_glbCountry.Add("EGYPT", 75)
            HS_glbCountry.Add("ELSALVADOR", 76)
            HS_glbCountry.Add("EQUATORIAL GUINEA", 77)
            HS_glbCountry.Add("ERITREA", 78)
            HS_glbCountry.Add("ESTONIA", 79)
            HS_glbCountry.Add("ETHIOPIA", 80)
            HS_glbCountry.Add("FALKLAND ISLANDS (ISLAS MALVINAS)", 81)
            HS_glbCountry.Add("FAROE ISLANDS", 82)
            HS_glbCountry.Add("FIJI", 83)
            HS_glbCountry.Add("FINLAND", 84)
            HS_glbCountry.Add("FRANCE", 85)
            HS_glbCountry.Add("FRENCH GUIANA", 86)
            HS_glbCountry.Add("FRENCH POLYNESIA", 87)
            HS_glbCountry.Add("FRENCH SOUTHERN ISLANDS", 88)
            HS_glbCountry.Add("GABON", 89)
            HS_glbCountry.Add("GEORGIA", 90)
            HS_glbCountry.Add("GERMANY", 91)
            HS_glbCountry.Add("GEURNSEY", 92)
            HS_glbCountry.Add("GHANA", 93)
            HS_glbCountry.Add("GIBRALTAR", 94)
            HS_glbCountry.Add("GREECE", 95)
            HS_glbCountry.Add("GREENLAND", 96)
            HS_glbCountry.Add("GRENADA", 97)
            HS_glbCountry.Add("GUADELOUPE", 98)
            HS_glbCountry.Add("GUAM", 99)
            HS_glbCountry.Add("GUATEMALA", 100)
            HS_glbCountry.Add("GUERNSEY", 101)
            HS_glbCountry.Add("GUINEA", 102)
            HS_glbCountry.Add("GUINEABISSAU", 103)
            HS_glbCountry.Add("GUYANA", 104)
            HS_glbCountry.Add("HAITI", 105)
            HS_glbCountry.Add("HEARD ISLAND AND MCDONALD ISLANDS", 106)
            HS_glbCountry.Add("HONDURAS", 107)
            HS_glbCountry.Add("HONG KONG", 108)
            HS_glbCountry.Add("HOWLAND ISLAND", 109)
            HS_glbCountry.Add("HUNGARY", 110)
            HS_glbCountry.Add("ICELAND", 111)
            HS_glbCountry.Add("INDIA", 112)
            HS_glbCountry.Add("INDONESIA", 113)
            HS_glbCountry.Add("IRAN", 114)
            HS_glbCountry.Add("IRAQ", 115)
            HS_glbCountry.Add("IRELAND", 116)
            HS_glbCountry.Add("ISLE OF MAN", 117)
            HS_glbCountry.Add("ISRAEL", 118)
            HS_glbCountry.Add("ITALY", 119)
            HS_glbCountry.Add("JAMAICA", 120)
            HS_glbCountry.Add("JAN MAYEN", 121)
            HS_glbCountry.Add("JAPAN", 122)
            HS_glbCountry.Add("JARVIS ISLAND", 123)
            HS_glbCountry.Add("JERSEY", 124)
            HS_glbCountry.Add("JOHNSTON ATOLL", 125)
            HS_glbCountry.Add("JORDAN", 126)
            HS_glbCountry.Add("KAZAKHSTAN", 127)
            HS_glbCountry.Add("KENYA", 128)
            HS_glbCountry.Add("KINGMAN REEF", 129)
            HS_glbCountry.Add("KIRIBATI", 130)
            HS_glbCountry.Add("KOREA , NORTH", 131)
            HS_glbCountry.Add("KOREA , SOUTH", 132)
            HS_glbCountry.Add("KOSOVO", 133)
            HS_glbCountry.Add("KUWAIT", 134)
            HS_glbCountry.Add("KYRGYZSTAN", 135)
            HS_glbCountry.Add("LAOS", 136)
            HS_glbCountry.Add("LATVIA", 137)
            HS_glbCountry.Add("LEBANON", 138)
            HS_glbCountry.Add("LESOTHO", 139)
            HS_glbCountry.Add("LIBERIA", 140)
            HS_glbCountry.Add("LIBYA", 141)
            HS_glbCountry.Add("LIECHTENSTEIN", 142)
            HS_glbCountry.Add("LITHUANIA", 143)
            HS_glbCountry.Add("LUXEMBOURG", 144)
            HS_glbCountry.Add("MACAU", 145)
            HS_glbCountry.Add("MACEDONIA", 146)
            HS_glbCountry.Add("MADAGASCAR", 147)
            HS_glbCountry.Add("MALAWI", 148)
            HS_glbCountry.Add("MALAYSIA", 149)
            HS_glbCountry.Add("MALAYSIA (LABUAN)", 150)
            HS_glbCountry.Add("MALDIVES", 151)
            HS_glbCountry.Add("MALI", 152)
            HS_glbCountry.Add("MALTA", 153)
            HS_glbCountry.Add("MARSHALLISLANDS", 154)
            HS_glbCountry.Add("MARTINIQUE", 155)
            HS_glbCountry.Add("MAURITANIA", 156)
            HS_glbCountry.Add("MAURITIUS", 157)
            HS_glbCountry.Add("MAYOTTE", 158)
            HS_glbCountry.Add("UNITED MEXICAN STATES", 159)
            HS_glbCountry.Add("MICRONESIA, FEDERATED STATES OF", 160)
            HS_glbCountry.Add("MIDWAY ISLANDS", 161)
            HS_glbCountry.Add("MOLDOVA", 162)
            HS_glbCountry.Add("MONACO", 163)
            HS_glbCountry.Add("MONGOLIA", 164)
            HS_glbCountry.Add("MONTENEGRO", 165)
            HS_glbCountry.Add("MONTSERRAT", 166)
            HS_glbCountry.Add("MOROCCO", 167)
            HS_glbCountry.Add("MOZAMBIQUE", 168)
            HS_glbCountry.Add("MYANMAR (BURMA)", 169)
            HS_glbCountry.Add("NAMIBIA", 170)
            HS_glbCountry.Add("NAURU", 171)
            HS_glbCountry.Add("NAVASSA ISLAND", 172)
            HS_glbCountry.Add("NEPAL", 173)
            HS_glbCountry.Add("NETHERLANDS", 174)
            HS_glbCountry.Add("NETHERLANDS ANTILLES", 175)
            HS_glbCountry.Add("NEW CALEDONIA", 176)
            HS_glbCountry.Add("NEWZEALAND", 177)
            HS_glbCountry.Add("NICARAGUA", 178)
            HS_glbCountry.Add("NIGER", 179)
            HS_glbCountry.Add("NIGERIA", 180)
            HS_glbCountry.Add("NIUE", 181)
            HS_glbCountry.Add("NORFOLK ISLAND", 182)
            HS_glbCountry.Add("NORTHERN MARIANA ISLANDS", 183)
            HS_glbCountry.Add("NORWAY", 184)
            HS_glbCountry.Add("OMAN", 185)
            HS_glbCountry.Add("PAKISTAN", 186)
            HS_glbCountry.Add("PALAU", 187)
            HS_glbCountry.Add("PALMYRA ATOLL", 188)
            HS_glbCountry.Add("PANAMA", 189)
            HS_glbCountry.Add("PAPUA NEW GUINEA", 190)
            HS_glbCountry.Add("PARACEL ISLANDS", 191)
            HS_glbCountry.Add("PARAGUAY", 192)
            HS_glbCountry.Add("PERU", 193)
            HS_glbCountry.Add("PHILIPPINES", 194)
            HS_glbCountry.Add("PITCAIRN ISLANDS", 195)
            HS_glbCountry.Add("PITCAIRN, HENDERSON, DUCIE, AND OENO ISLANDS", 196)
            HS_glbCountry.Add("POLAND", 197)
            HS_glbCountry.Add("PORTUGAL", 198)
            HS_glbCountry.Add("PUERTO RICO", 199)
            HS_glbCountry.Add("QATAR", 200)
            HS_glbCountry.Add("REUNION", 201)
            HS_glbCountry.Add("ROMANIA", 202)
            HS_glbCountry.Add("RUSSIA", 203)
            HS_glbCountry.Add("RWANDA", 204)
            HS_glbCountry.Add("SAINT BARTHELEMY", 205)
            HS_glbCountry.Add("SAINT HELENA", 206)
            HS_glbCountry.Add("SAINT KITTS AND NEVIS", 207)
            HS_glbCountry.Add("SAINT LUCIA", 208)
            HS_glbCountry.Add("SAINT MARTIN", 209)
            HS_glbCountry.Add("SAINT PIERRE AND MIQUELON", 210)
            HS_glbCountry.Add("SAINT VINCENT AND THE GRENADINES", 211)
            HS_glbCountry.Add("SAMOA", 212)
            HS_glbCountry.Add("SANMARINO", 213)
            HS_glbCountry.Add("SAO TOME AND PRINCIPE", 214)
            HS_glbCountry.Add("SAUDI ARABIA", 215)
            HS_glbCountry.Add("SENEGAL", 216)
            HS_glbCountry.Add("SERBIA", 217)
            HS_glbCountry.Add("SEYCHELLES", 218)
            HS_glbCountry.Add("SIERRA LEONE", 219)
            HS_glbCountry.Add("SINGAPORE", 220)
            HS_glbCountry.Add("SLOVAKIA", 221)
            ' The codes go from 221 straight to 223, so no name maps to 222.
            HS_glbCountry.Add("SLOVENIA", 223)
            HS_glbCountry.Add("SOLOMON ISLANDS", 224)
            HS_glbCountry.Add("SOMALIA", 225)
            HS_glbCountry.Add("SOUTH AFRICA", 226)
            HS_glbCountry.Add("SOUTH GEORGIA AND SOUTH SANDWICH ISLANDS", 227)
            HS_glbCountry.Add("SPRATLY ISLANDS", 228)
            HS_glbCountry.Add("SPAIN", 229)
            HS_glbCountry.Add("SRI LANKA", 230)
            HS_glbCountry.Add("ST. VINCENT & GRENADINES", 231)
            HS_glbCountry.Add("SUDAN", 232)
            HS_glbCountry.Add("SURINAME", 233)
            HS_glbCountry.Add("SVALBARD", 234)
            HS_glbCountry.Add("SWAZILAND", 235)
            HS_glbCountry.Add("SWEDEN", 236)
            HS_glbCountry.Add("SWITZERLAND", 237)
            HS_glbCountry.Add("SYRIA", 238)
            HS_glbCountry.Add("TAIWAN", 239)
            HS_glbCountry.Add("TAJIKISTAN", 240)
            HS_glbCountry.Add("TANZANIA", 241)
            HS_glbCountry.Add("TERRITORIAL COLLECTIVITY OF ST. PIERRE & MIQUELON", 242)
            HS_glbCountry.Add("TERRITORY OF AMERICAN SAMOA", 243)
            HS_glbCountry.Add("TERRITORY OF ASHMORE AND CARTIER ISLANDS", 244)
            HS_glbCountry.Add("TERRITORY OF CHRISTMAS ISLAND", 245)
            HS_glbCountry.Add("TERRITORY OF COCOS (KEELING) ISLANDS", 246)
            HS_glbCountry.Add("TERRITORY OF GUAM", 247)
            HS_glbCountry.Add("TERRITORY OF HEARD ISLAND & MCDONALD ISLANDS", 248)
            HS_glbCountry.Add("TERRITORY OF NORFOLK ISLAND", 249)
            HS_glbCountry.Add("THAILAND", 250)
            HS_glbCountry.Add("THE BAHAMAS", 251)
            HS_glbCountry.Add("THE GAMBIA", 252)
            HS_glbCountry.Add("TOGO", 253)
            HS_glbCountry.Add("TOKELAU", 254)
            HS_glbCountry.Add("TONGA", 255)
            HS_glbCountry.Add("TRINIDAD AND TOBAGO", 256)
            HS_glbCountry.Add("TUNISIA", 257)
            HS_glbCountry.Add("TURKEY", 258)
            HS_glbCountry.Add("TURKMENISTAN", 259)
            HS_glbCountry.Add("TURKS AND CAICOS ISLANDS", 260)
            HS_glbCountry.Add("TUVALU", 261)
            HS_glbCountry.Add("UGANDA", 262)
            HS_glbCountry.Add("UKRAINE", 263)
            HS_glbCountry.Add("UNITED ARAB EMIRATES", 264)
            HS_glbCountry.Add("UNITED KINGDOM", 265)
            HS_glbCountry.Add("UNITED STATES VIRGIN ISLANDS", 266)
            HS_glbCountry.Add("UNITED STATES OF AMERICA", 267)
            HS_glbCountry.Add("URUGUAY", 268)
            HS_glbCountry.Add("UZBEKISTAN", 269)
            HS_glbCountry.Add("VANUATU", 270)
            HS_glbCountry.Add("VATICAN CITY(HOLYSEE)", 271)
            HS_glbCountry.Add("VENEZUELA", 272)
            HS_glbCountry.Add("VIETNAM", 273)
            HS_glbCountry.Add("VIRGIN ISLANDS, BRITISH", 274)
            HS_glbCountry.Add("VIRGIN ISLANDS, U.S.", 275)
            HS_glbCountry.Add("WAKE ISLAND", 276)
            HS_glbCountry.Add("WALLIS AND FUTUNA", 277)
            HS_glbCountry.Add("WESTERN SAHARA", 278)
            HS_glbCountry.Add("YEMEN", 279)
            HS_glbCountry.Add("ZAMBIA", 280)
            HS_glbCountry.Add("ZIMBABWE", 281)
            'hidden countries added to match salutations imported from ETS
            HS_glbCountry.Add("COMBODIA", 282)
            HS_glbCountry.Add("CONGO", 283)
            HS_glbCountry.Add("IVORY COAST", 284)
            HS_glbCountry.Add("WEST INDIES", 285)
            HS_glbCountry.Add("BRITISH VIRGIN ISLANDS", 286)

        End If
    End Function
    ''' <summary>
    ''' Sets the shared DALC_GlobalVar.ConnectionType to MySQL before querying and never restores
    ''' it, so anything that reads that setting afterwards sees MySQL.
    ''' </summary>
    Function LoadCompany() As Boolean
        Try
            DALC_GlobalVar.ConnectionType = ConType.MySQL
            Dim objDALC_GetDataSet As New DALC_GetDataSet
            ' Loads only companies with IsCompDel=0. On success dsComp is replaced. On any
            ' exception dsComp keeps whatever it held before, and the method returns False.
            dsComp = objDALC_GetDataSet.GetDataSet("select orgcode,TANNo,FinancialYear from mstcompany where IsCompDel=0", 0, "mstcompany", "TdsMain")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds a database name from a company's orgcode, and returns String.Empty when dsComp is not
    ''' loaded, has no rows, or holds no match. With strTAN "ABCD12345E" and fYear "2023", a row
    ''' with that TAN, FinancialYear 2023 and orgcode 7 gives "tdscomp7". With no such row, a row
    ''' with that TAN, FinancialYear 0 and orgcode 7 gives "tdscomp-7".
    ''' </summary>
    Public Function GetCompName(ByVal strTAN As String, ByVal fYear As String)
        GetCompName = String.Empty
        If Not dsComp Is Nothing AndAlso dsComp.Tables.Count > 0 AndAlso dsComp.Tables(0).Rows.Count > 0 Then
            ' strTAN is wrapped in quotes, but fYear goes in bare, so fYear must be numeric text.
            ' An empty fYear leaves "FinancialYear=" with nothing after it, and a TAN containing a
            ' single quote also breaks the expression. DataTable.Select then throws, and nothing
            ' here catches it. drowDes is shared state that each call overwrites.
            drowDes = dsComp.Tables("mstcompany").Select("TANNo='" & strTAN & "' and FinancialYear=" & fYear)
            If drowDes.Length > 0 Then
                GetCompName = "tdscomp" & drowDes(0)("orgcode")
            Else
                ' Tried only when no row matches the exact year. Here a company row stored with
                ' FinancialYear 0 serves as the fallback, and the hyphen in the returned name
                ' marks that case.
                drowDes = dsComp.Tables("mstcompany").Select("TANNo='" & strTAN & "' and FinancialYear=0")
                If drowDes.Length > 0 Then
                    GetCompName = "tdscomp-" & drowDes(0)("orgcode")
                    ' Only this branch touches IsCoreDb, and it only ever sets it to True, so once
                    ' set it stays True through later calls that match by year.
                    IsCoreDb = True
                End If
            End If
        End If
    End Function
    '##Code inserted to optimise the PAN validation process
    Function LoadSectionWithParty(ByVal DatabaseName As String, ByVal Fyear As String) As DataSet
        ' Begins as an empty DataSet, so if the load throws, the caller gets an empty DataSet
        ' rather than Nothing and cannot tell a failure apart from a database with no rows.
        Dim dsSecDetail As New DataSet
        Try
            Dim GeneralCls As New DALC_General
            Dim objDALC_GetDataSet As New DALC_GetDataSet
            Dim TableNames As New Dictionary(Of String, String)
            ' The dictionary key becomes the name of each result table and the value is its query.
            ' Only form 26 section rows are read, and mstParty comes back with just its ID and
            ' PAN.
            TableNames.Add("SectionDetail", "Select PartyId,TaxSection,Description  from SectionDetail where form=26")
            TableNames.Add("mstParty", "Select ID,PANno from mstParty")
            ' How Fyear and DatabaseName pick the source database is decided inside GetDataSetAB.
            ' This method only passes them through together with "SectionDetail".
            dsSecDetail = objDALC_GetDataSet.GetDataSetAB(TableNames, Fyear, "SectionDetail", DatabaseName)
        Catch ex As Exception

        End Try
        Return dsSecDetail
    End Function
    '##Code inserted to optimise the PAN validation process
    Function LoadSectionWithPartyNew(ByVal DatabaseName As String, ByVal Fyear As String)

        ' The results go only into the three shared hash tables. The function returns no value,
        ' and the local dataset is dropped after the loops.
        Dim dsDeducteeCode As New DataSet


        Try
            Dim GeneralCls As New DALC_General
            Dim objDALC_GetDataSet As New DALC_GetDataSet
            ' All three tables are replaced before the query runs. If anything fails, they end up
            ' empty or partly filled, and never keep entries from an earlier load.
            HS_glbSection = New Hashtable()
            HS_glbParty = New Hashtable()
            HS_glb26Deduction = New Hashtable()


            Dim TableNames As New Dictionary(Of String, String)
            ' MySQL CONCAT joins PartyID, TaxSection and Description with no separator, so PartyID
            ' 15, section "194C" and description "Contractor" give the key "15194CContractor".
            ' CONCAT yields NULL when any part is NULL, so every such row shares the one DBNull
            ' key.
            TableNames.Add("SectionDetail", "Select concat(PartyID,TaxSection,Description) as details,PartyID  from SectionDetail where form=26")
            TableNames.Add("mstParty", "Select ID,PANno,PName from mstParty")
            TableNames.Add("detailoftaxded26", "Select ID,DocumentNo from detailoftaxded26")

            dsDeducteeCode = objDALC_GetDataSet.GetDataSetAB(TableNames, Fyear, "SectionDetail", DatabaseName)


            ' The loops read the result tables by the same names used as dictionary keys above, so
            ' a renamed key must be renamed here too.
            For Each drowDeducteeCode As DataRow In dsDeducteeCode.Tables("mstParty").Rows
                ' The three placeholder values can be shared by many parties, so those rows are
                ' keyed by PAN text plus party name, for example "PANNOTAVBL" and "ALPHA" give
                ' "PANNOTAVBLALPHA". The test trims PANno, but the key uses the raw field values,
                ' so padded values keep their spaces in the key.
                If drowDeducteeCode("PANno").ToString.Trim = "PANNOTAVBL" Or drowDeducteeCode("PANno").ToString.Trim = "PANINVALID" Or drowDeducteeCode("PANno").ToString.Trim = "PANAPPLIED" Then
                    If Not HS_glbParty.Contains(drowDeducteeCode("PANno") & drowDeducteeCode("PName")) Then HS_glbParty.Add(drowDeducteeCode("PANno") & drowDeducteeCode("PName"), drowDeducteeCode("ID"))
                Else
                    ' A real PAN is keyed on its own. When several parties share a PAN, the first
                    ' row read keeps its ID and the later ones are ignored.
                    If Not HS_glbParty.Contains(drowDeducteeCode("PANno")) Then HS_glbParty.Add(drowDeducteeCode("PANno"), drowDeducteeCode("ID"))
                End If

            Next
            For Each drowSection As DataRow In dsDeducteeCode.Tables("SectionDetail").Rows
                ' When two section rows give the same details string, only the first row's PartyID
                ' is stored.
                If Not HS_glbSection.Contains(drowSection.Item("details")) Then HS_glbSection.Add(drowSection.Item("details"), drowSection.Item("PartyID"))
            Next
            For Each drowDocumentNo As DataRow In dsDeducteeCode.Tables("detailoftaxded26").Rows
                ' Rows whose DocumentNo is NULL, empty or only spaces are skipped. The rest are
                ' keyed by the raw, untrimmed DocumentNo, and if a number repeats, the first row's
                ' ID is kept.
                If Not IsDBNull(drowDocumentNo("DocumentNo")) Then
                    If Not drowDocumentNo("DocumentNo").ToString.Trim = "" Then
                        If Not HS_glb26Deduction.Contains(drowDocumentNo("DocumentNo")) Then HS_glb26Deduction.Add(drowDocumentNo("DocumentNo"), drowDocumentNo("ID"))
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Function

End Class

' Builds the seed data for a StateCode table as one XML string. The root is CreateDB, and each
' strsql child holds one complete INSERT with a numeric code and an upper-case name. The function
' takes no input and touches no database. It only returns text, so a consumer has to parse the XML
' and take the text of each strsql element as a separate statement. Because the markup is put
' together by string concatenation, nothing checks that it is well formed until that parse
' happens.
Imports MySql.Data

Imports MySql.Data.MySqlClient

Partial Module Module1

    ''' <summary>
    ''' Returns 37 strsql elements in ascending code order: 1 to 7, 9 to 37, then 99. The values are
    ''' literals written into the SQL text, not parameters. To add a state, add another line with
    ''' its own code and quoted name. Escape any apostrophe in the name for SQL, and any ampersand
    ''' for XML. The extra spaces after the code 18 element and around the closing tag fall between
    ''' elements. A parser sees them as whitespace outside every strsql body, so they never reach
    ''' the SQL.
    ''' </summary>
    Public Function CreateStateXMLcombo() As String

        ' Ampersands are written as &amp; so the text parses as XML, and a parser hands back a
        ' plain & inside the SQL. A bare & here would make the whole document fail to load. Codes
        ' are not contiguous: 8 never appears, and 99 is a catch-all entry after 37.
        Return ("<CreateDB>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(1,'ANDAMAN &amp; NICOBAR ISLANDS')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(2,'ANDHRA PRADESH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(3,'ARUNACHAL PRADESH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(4,'ASSAM')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(5,'BIHAR')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(6,'CHANDIGARH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(7,'DADRA &amp; NAGAR HAVELI AND DAMAN &amp; DIU')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(9,'DELHI')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(10,'GOA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(11,'GUJARAT')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(12,'HARYANA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(13,'HIMACHAL PRADESH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(14,'JAMMU &amp; KASHMIR')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(15,'KARNATAKA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(16,'KERALA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(17,'LAKHSWADEEP')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(18,'MADHYA PRADESH')</strsql> " _
  & "<strsql>insert into StateCode(StateCode,StateName)values(19,'MAHARASHTRA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(20,'MANIPUR')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(21,'MEGHALAYA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(22,'MIZORAM')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(23,'NAGALAND')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(24,'ODISHA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(25,'PONDICHERRY')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(26,'PUNJAB')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(27,'RAJASTHAN')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(28,'SIKKIM')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(29,'TAMILNADU')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(30,'TRIPURA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(31,'UTTAR PRADESH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(32,'WEST BENGAL')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(33,'CHHATISHGARH')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(34,'UTTARAKHAND')</strsql>" _
 & "<strsql>insert into StateCode(StateCode,StateName)values(35,'JHARKHAND')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(36,'TELANGANA')</strsql>" _
  & "<strsql>insert into StateCode(StateCode,StateName)values(37,'LADAKH')</strsql>" _
    & "<strsql>insert into StateCode(StateCode,StateName)values(99,'ANY OTHER STATE')</strsql>" _
  & " </CreateDB> ")
    End Function


End Module

namespace IncTaxCalc
{
    /// <summary>
    /// Names of the user-data store that the challan download reads: its file (startup folder,
    /// period code, USERDATAHYP, period number, dbextension), its ODBC connection and its columns.
    /// </summary>
    public static class PublicConst
    {
        public const string SELE = "select * from userdata";
        public const string USERDATAHYP = "\\UserData";
        public const string dbextension = ".mdb";
        public const string USERDATASTART = "Driver={Microsoft Access Driver (*.mdb)};Dbq=\\\\";
        public const string USERDATAEND = "\\UserData";
        public const string odownloadfolderpath = "odownloadfolderpath";
        public const string utenpfor24hpanno = "utenpfor24hpanno";
        public const string utendigisignpwd = "utendigisignpwd";
    }
}

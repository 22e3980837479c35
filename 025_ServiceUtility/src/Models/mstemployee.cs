namespace ServiceUtility.Models
{
    /// <summary>
    /// Holds one employee master record: serial numbers, names, PAN, sex, address parts, bank
    /// details, designation and the ChkEmpDirector and SeniorCitiz strings. The dates dtpDOB,
    /// dtpDOJ and dtpDOL are held as doubles, so ToList cannot fill them from a DateTime column.
    /// </summary>
    public class mstemployee
    {
        public double DisplaySerialNo { get; set; }
        /// <summary>
        /// Every string except strEmpName starts as string.Empty. ToList still overwrites it with
        /// null when the matching column holds DBNull. ToDataTable writes an empty string as an
        /// empty string and only a null as DBNull.
        /// </summary>
        public string AccountNo { get; set; } = string.Empty;
        public string AdressOfBank { get; set; } = string.Empty;
        public string BankName { get; set; } = string.Empty;
        public string Block { get; set; } = string.Empty;
        public string Building { get; set; } = string.Empty;
        public string ChkEmpDirector { get; set; } = string.Empty;
        public string City { get; set; } = string.Empty;
        public string Desig { get; set; } = string.Empty;
        public double dtpDOB { get; set; }
        public double dtpDOJ { get; set; }
        public double dtpDOL { get; set; }
        public string EmpDisplayName { get; set; } = string.Empty;
        public string EmpFatherName { get; set; } = string.Empty;
        public string MICRCode { get; set; } = string.Empty;
        public string PanWardNo { get; set; } = string.Empty;
        public string Pin { get; set; } = string.Empty;
        public string PostOffice { get; set; } = string.Empty;
        public string SeniorCitiz { get; set; } = string.Empty;
        public double SerialNo { get; set; }
        public string State { get; set; } = string.Empty;
        /// <summary>
        /// strEmpName has no default, so it is null until set, and ToDataTable then stores DBNull
        /// for it.
        /// </summary>
        public string strEmpName { get; set; }
        public string strPAN { get; set; } = string.Empty;
        public string strSex { get; set; } = string.Empty;
        public string SubDiv { get; set; } = string.Empty;
        public string TypeOfAccount { get; set; } = string.Empty;
    }
}

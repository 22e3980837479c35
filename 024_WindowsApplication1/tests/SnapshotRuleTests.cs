/*
 * Checks the snapshot's rules on the bundled Statement26Q.txt, parsed once by the program's own
 * cls_Ds through reflection. The rules covered are delay months for each deductee, the 20% rate
 * where the PAN is missing, and challan checking against a CSI file of hashes.
 */
using System;
using System.Data;
using System.IO;
using System.Security.Cryptography;
using WindowsApplication1;
using Xunit;

namespace WindowsApplication1Tests
{
    public class SnapshotRuleTests
    {
        /// <summary>The statement parsed as the snapshot parses it (cls_Ds.GetTextDataDemo).</summary>
        private static DataSet Parse(string text)
        {
            // cls_Ds is looked up by name in the program's assembly. It is built with
            // CreateInstance(type, true), which also accepts a non-public constructor.
            Type clsDs = typeof(Frm_Demo).Assembly.GetType("WindowsApplication1.cls_Ds");
            return (DataSet)clsDs.GetMethod("GetTextDataDemo").Invoke(Activator.CreateInstance(clsDs, true), new object[] { text });
        }

        private static DataRow Deductee(DataSet ds, string pan)
        {
            // Table 3 holds the deductee rows, and the first row with this PAN is taken. A PAN not
            // in the statement makes the [0] index throw.
            return ds.Tables[3].Select("PANNo='" + pan + "'")[0];
        }

        private static readonly DataSet Statement = Parse(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Statement26Q.txt")));

        [Fact]
        public void LateDeductionAndLateDepositCountTheirMonths()
        {
            DataRow late = Deductee(Statement, "CCCPC9999D");
            Assert.Equal("1", late["DelayMonthDeduction"].ToString());
            Assert.Equal("3", late["DelayMonthDeposit"].ToString());
            Assert.Equal("", Deductee(Statement, "BBBPB1234C")["DelayMonthDeposit"].ToString());
        }

        [Fact]
        public void MissingPanIsChargedTwentyPercent()
        {
            DataRow noPan = Deductee(Statement, "PANNOTAVBL");
            Assert.Equal(20.0, Convert.ToDouble(noPan["CorrectRate"]));
            Assert.Equal(10000.0, Convert.ToDouble(noPan["CorrectAmtOfTax"]));
            Assert.Equal(2000.0, Convert.ToDouble(Deductee(Statement, "BBBPB1234C")["CorrectAmtOfTax"]));
        }

        [Fact]
        public void ChallanMatchesOnlyItsCsiHash()
        {
            string csi = Path.GetTempFileName();
            // The amount enters the hash as 20000.00, so the same challan given as 20000.5 cannot
            // match this line, and the second check fails.
            string hash = Frm_Demo.GetMd5Hash(MD5.Create(), "<CSI_HASH_KEY_1>" + "0510001" + "05062024" + "11111" + "MUMA12345B" + "20000.00" + "<CSI_HASH_KEY_2>");
            File.WriteAllText(csi, "header\n" + hash + "\n");
            Assert.True(Frm_Demo.VerifyChallan(csi, "0510001", "05062024", "11111", 20000, "MUMA12345B"));
            Assert.False(Frm_Demo.VerifyChallan(csi, "0510001", "05062024", "11111", 20000.5, "MUMA12345B"));
            File.Delete(csi);
        }
    }
}

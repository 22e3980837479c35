/*
 * Exposes a public entry point on the partial IncomeTaxNewSite class that passes every signing
 * argument unchanged to SignDSCForJson_PVT and returns its result.
 */
using WebtelDownload;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Web;
using System.Net.Http;
using Newtonsoft.Json;

namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
          /// <summary>
          /// The bool result and msg both come straight from SignDSCForJson_PVT, which must assign
          /// msg because it is an out parameter.
          /// </summary>
          public bool SignDSCForJson(string tokenName, string tokenpwd, object certificatetag, int certificateindex, string username, string fullName, string dscId, string formName, string entityType, string filingtype, string IncomeTaxSecCode, string rollcode, string UserPAN, string AYear, string submittedby, out string msg)
        {
           // Arguments are passed by position, and most of them are adjacent strings, so
           // reordering parameters in either method would silently swap values.
           return SignDSCForJson_PVT(tokenName, tokenpwd, certificatetag, certificateindex, username, fullName, dscId, formName, entityType, filingtype, IncomeTaxSecCode, rollcode, UserPAN, AYear, submittedby, out msg);
        }
    }
}

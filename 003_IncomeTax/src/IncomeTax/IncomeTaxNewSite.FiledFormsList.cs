/*
 * Fetches one page of a user's filed forms of a given form type from the income tax portal's
 * saveEntity service as JSON, and copies each form into a ten-column DataTable inside the returned
 * DataSet. It relies on shared class fields postdata, str_pageoutput, ck, accept, useragent and
 * contenttype.
 */
using System;
using System.Web;
using HtmlAgilityPack;
using System.Data;
using Newtonsoft.Json;

namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
        public bool GetTDSFilingList(string UserID, string formTypeCd, out DataSet ds, out string msg)
        {
            ds = new DataSet(); msg = "";
            bool success = true;
            try
            {
                // Only page 0 with a page size of 10 is requested, so later pages are never
                // fetched.
                postdata = "{\"serviceName\":\"viewFiledForms\",\"entityNum\":\"" + UserID + "\",\"submitUserId\":\"\",\"formTypeCd\":\"" + formTypeCd + "\",\"currentPage\":\"0\",\"pageSize\":\"10\",\"filterParameterDetails\":[]}";
                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/servicesapi/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata, new string[0]);
                var root = JsonConvert.DeserializeObject<Json_TDS_Receipt.Root>(str_pageoutput);
                // A null response or missing forms list leaves ds with no tables but still returns
                // true, so callers should check ds.Tables.Count.
                if (root != null && root.forms!=null)
                {
                    DataTable tb = new DataTable();
                    tb.Columns.Add("ackNum");tb.Columns.Add("ackDt");tb.Columns.Add("refYear");tb.Columns.Add("entityNum");tb.Columns.Add("formTypeCd");
                    tb.Columns.Add("filingTypeCd");tb.Columns.Add("formStatus");tb.Columns.Add("verStatus");tb.Columns.Add("financialQrtr");tb.Columns.Add("tempAckNo");
                    foreach (var item in root.forms)
                    {
                        // Values follow the column order added above, so both lists must change
                        // together.
                        tb.Rows.Add(new object[] { item.ackNum, item.ackDt, item.refYear, item.entityNum, item.formTypeCd, item.filingTypeCd, item.formStatus, item.verStatus, item.financialQrtr, item.tempAckNo });
                    }
                    ds.Tables.Add(tb);
                    success = true;
                }
            }
            catch (Exception exc)
            {
                // Any failure in the request or JSON parsing returns false, with the exception
                // message in msg.
                success = false;msg = exc.Message;
            }
            return success;
        }

    }
}

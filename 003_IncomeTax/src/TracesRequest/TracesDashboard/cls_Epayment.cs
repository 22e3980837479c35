/*
 * Turns a section code into a display label by upper-casing the input and testing it against a
 * fixed chain of string comparisons. Each label starts with a code, then " - " and a description,
 * and an unrecognised code yields an empty string. cls_Epayment holds no fields, so one instance
 * can be reused for any number of calls.
 */
using System;
using System.Linq;

namespace TracesRequest.TracesDashboard
{
    public class cls_Epayment
    {
        /// <summary>
        /// Returns the label for a recognised code and an empty string for anything else, because
        /// result starts empty and only a matching branch overwrites it. Comparisons are exact
        /// ordinal string equality, tested top to bottom, and the first match wins.
        /// </summary>
        public string Section_GK(string name)
        {
            string result = "";

            // Upper-casing makes the match case-insensitive: "4bb" becomes "4BB" and returns "4BB
            // - Winning from Horse race". Surrounding spaces are not removed, so " 194" matches
            // nothing and returns an empty string. A null name throws NullReferenceException here,
            // before any comparison runs.
            name = name.ToUpper();
            // Codes are compared as text, so "0193" does not match "193".
            if (name == "193")
            {
                result = "193 - Interest on Securities";
            }
            else if(name == "194")
            {
                result = "194 - Dividend";
            }
            else if (name == "195")
            {
                result = "195 - Other sums payable to a non-resident";
            }
            else if (name == "4BB")
            {
                result = "4BB - Winning from Horse race";
            }
            else if (name == "4EE")
            {
                result = "4EE - Payments in respect of Deposits under National Saving Schemes";
            }
            else if (name == "4LB")
            {
                result = "4LB - Income by way of interest from infrastructure debt fund payable to a non-resident";
            }
            else if (name == "4LC")
            {
                result = "4LC - Income by way of interest from specified company payable to a non-resident";
            }
            else if (name == "6CA")
            {
                // 6CA to 6CK form one consecutive run of codes, each with its own branch.
                result = "6CA - Alcoholic liquor for human consumption";
            }
            else if (name == "6CB")
            {
                result = "6CB - Timber obtained under forest lease";
            }
            else if (name == "6CC")
            {
                result = "6CC - Timber obtained other than forest lease";
            }
            else if (name == "6CD")
            {
                result = "6CD - Any other forest produce not being timber or tendu leaves";
            }
            else if (name == "6CE")
            {
                result = "6CE - Scrap";
            }
            else if (name == "6CF")
            {
                result = "6CF - Parking Lot";
            }
            else if (name == "6CG")
            {
                result = "6CG - Toll Plaza";
            }
            else if (name == "6CH")
            {
                result = "6CH - Mining And Quarrying";
            }
            else if (name == "6CI")
            {
                result = "6CI - Tendu Leaves";
            }
            else if (name == "6CJ")
            {
                result = "6CJ - Minerals";
            }
            else if (name == "6CK")
            {
                result = "6CK - Bullion And Jewellery";
            }
            else if (name == "94A")
            {
                // The 94-prefixed codes 94A to 94L follow here, each matched exactly; 94Q is
                // tested separately near the end.
                result = "94A - Interest other than Interest on Securities";
            }
            else if (name == "94B")
            {
                result = "94B - Winning from lotteries and crossword puzzles";
            }
            else if (name == "94C")
            {
                result = "94C - Payment of contractors and sub-contractors";
            }
            else if (name == "94D")
            {
                result = "94D - Insurance commission";
            }
            else if (name == "94E")
            {
                result = "94E - Payments to non-resident Sportsmen/Sport Associations";
            }
            else if (name == "94F")
            {
                result = "94F - Payments on account of Re-purchase of Units by Mutual Funds of UTI";
            }
            else if (name == "94G")
            {
                result = "94G - Commission,prize etc. on sale of Lottery tickets";
            }
            else if (name == "94H")
            {
                result = "94H - Commission or Brokerage";
            }
            else if (name == "94I")
            {
                result = "94I - Rent";
            }
            else if (name == "94J")
            {
                result = "94J - Fees for Professional or Technical Services";
            }
            else if (name == "94K")
            {
                result = "94K - Income Payable to a resident assesse in respect of units of a specified Mutual Fund or of the Units of the UTI";
            }
            else if (name == "94L")
            {
                result = "94L - Payment of Compensation on Acquisition of Certain Immovable property";
            }
            else if (name == "96A")
            {
                result = "96A - Income in respect of Units of non-residents";
            }
            else if (name == "96B")
            {
                result = "96B - Payments in respect of Units to an Offshore Fund";
            }
            else if (name == "96C")
            {
                result = "96C - Income from foreign currency Bonds or Shares of Indian company payable to a non-resident";
            }
            else if (name == "96D")
            {
                result = "96D - Income of Foreign Institutional investors from securities";
            }
            else if (name == "92A")
            {
                result = "92A - Payment to Govt. Employees other than Union Govt. employees";
            }
            else if (name == "92B" || name == "192")
            {
                // Two inputs share this branch: "192" and "92B" both return the "92B - ..." label,
                // so the label's code can differ from the input; Section_GK("192") gives text
                // beginning "92B".
                result = "92B - Payment of Employees other than Govt. Employees";
            }
            else if (name == "94Q")
            {
                // 94Q is the last code checked; any input that fails every test, such as "94Z",
                // falls through with result still empty.
                result = "94Q - Deduction of tax at source on payment of certain sum for purchase of goods";
            }           
            // Trim applies to whichever value result holds; an empty result stays empty.
            return result.Trim();
        }
    }
}

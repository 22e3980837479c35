/*
 * Contract for calculating and parsing salary data, exchanged as DataSet and DataTable for a given
 * financial year.
 */
using ServiceUtility.Models;
using System.Data;


namespace ServiceUtility.Interfaces
{
    public interface ISalaryService
    {
        DataSet CalculateSalary(DataSet dataSet, int financialYear);
        DataSet ParseSalary(DataTable dataTable, DataSet existingData, int financialYear);
    }
}

/*
 * Converts between DataTable rows and lists of objects by reflection, matching columns to public
 * properties by name. ToList creates a new T for each row and fills only the properties that have
 * a column, converting each value to the property's type. ToDataTable builds one typed column per
 * property, then adds one row per item.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;

namespace ServiceUtility.Extensions
{
    public static class DataTableExtensions
    {
        public static List<T> ToList<T>(this DataTable table) where T : new()
        {
            var list = new List<T>();
            // Properties without a same-named column are skipped and keep whatever new T() gave
            // them; columns with no matching property are ignored.
            var properties = typeof(T).GetProperties()
                .Where(p => table.Columns.Contains(p.Name))
                .ToArray();

            foreach (DataRow row in table.Rows)
            {
                var item = new T();
                foreach (var prop in properties)
                {
                    var value = row[prop.Name] == DBNull.Value ? null : row[prop.Name];
                    // Nullable types are unwrapped first, so for an int? property a decimal 5 in
                    // the row becomes int 5; a value Convert.ChangeType cannot convert makes it
                    // throw.
                    var targetType = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
                    prop.SetValue(item, value == null ? null : Convert.ChangeType(value, targetType));
                }
                list.Add(item);
            }

            return list;
        }

        /// <summary>
        /// The reverse of ToList: one column per public property of T, typed by the property, and
        /// one row per item. A null value is stored as DBNull.
        /// </summary>
        public static DataTable ToDataTable<T>(this IEnumerable<T> items)
        {
            var table = new DataTable(typeof(T).Name);
            var properties = typeof(T).GetProperties();
            foreach (var prop in properties)
            {
                table.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType);
            }

            foreach (var item in items)
            {
                // Values follow the same properties array the columns were built from, so each
                // value lands in its own column.
                table.Rows.Add(properties.Select(p => p.GetValue(item) ?? DBNull.Value).ToArray());
            }

            return table;
        }
    }
}

/*
 * Maps any query result from DaoBic.F_DsBic_Grupo onto objects of a caller-chosen type T by
 * reflection. Each column is copied into the public property of the same name, so one method
 * serves any row shape.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Dao.Casa;

namespace Business.Casa
{
    public class BusinessBic
    {
        public IList<T> F_DsBic_Grupo<T>(string query) where T : new()
        {
            var ds = new DaoBic().F_DsBic_Grupo(query);
            // Column names and properties are read once, before the rows are walked, rather than
            // once per row.
            var columnNames = ds.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToList();
            var properties = typeof(T).GetProperties();
            return ds.AsEnumerable().Select(row =>
            {
                var objT = new T();
                foreach (var pro in properties)
                {
                    // The match is by exact, case-sensitive name. A property with no matching
                    // column keeps the value new T() gave it.
                    if (columnNames.Contains(pro.Name))
                    {
                        var pI = objT.GetType().GetProperty(pro.Name);
                        // DBNull becomes null. Other values are converted to the property's type,
                        // so an int cell holding 12 set on a string property becomes "12".
                        pro.SetValue(objT, row[pro.Name] == DBNull.Value ? null : Convert.ChangeType(row[pro.Name], pI.PropertyType));
                    }
                }
                return objT;
            }).ToList();

        }
    }
}

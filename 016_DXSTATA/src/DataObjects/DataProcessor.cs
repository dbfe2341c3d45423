using System;
using System.Collections.Generic;

namespace DataObjects
{
    /// <summary>
    /// Runs a DataCommand: for every record of every named statement, the statement's text from
    /// CommandKeyValues gets the record's values in place of @1..@n and is executed.
    /// </summary>
    public class DataProcessor
    {
        public void Process(DataCommand command)
        {
            DataHelper oDataHelper = new DataHelper(command.ConnectionString, command.DbType);
            foreach (KeyValuePair<string, List<object[]>> namedCommand in command.Commands)
            {
                string sqlText = DX_STATA.Classes.DataObjects.CommandKeyValues.Default[namedCommand.Key].ToString();
                foreach (object[] record in namedCommand.Value)
                {
                    oDataHelper.ExecuteSqlQuery(FillPlaceholders(sqlText, record));
                }
            }
        }

        /// <summary>
        /// The highest number is replaced first, so @1 does not eat the start of @10. The
        /// statements quote their text placeholders ('@1'), so quotes in a value are doubled.
        /// </summary>
        public static string FillPlaceholders(string sqlText, object[] values)
        {
            for (int i = values.Length; i >= 1; i--)
            {
                sqlText = sqlText.Replace("@" + i, Convert.ToString(values[i - 1]).Replace("'", "''"));
            }
            return sqlText;
        }
    }
}

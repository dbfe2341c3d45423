/*
 * Base for readers that turn a data file into a DataTable and let a caller split that table's
 * column names into two lists, available and used. A subclass supplies ParseData. Headers calls
 * ParseData on demand and reads the column names. AvailableHeaders and ResetHeaders seed both
 * lists from Headers, and AddToUsedHeaders and RemoveFromUsedHeaders then move one name at a time
 * between them.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace DX_STATA.Classes
{
    public abstract class DataFileReader
    {
        private DataTable _ContentDataTable = new DataTable();
        public DataTable ContentDataTable { get => _ContentDataTable; set => _ContentDataTable = value; }

        public string FileName;

        private string[] _AvailableHeaders;
        public string[] AvailableHeaders
        {
            get
            {
                // The first read seeds both lists. ResetHeaders or this getter must run before
                // AddToUsedHeaders or RemoveFromUsedHeaders, because MoveFromArray reads the
                // Length of both arrays.
                if (_AvailableHeaders == null) ResetHeaders();
                return _AvailableHeaders;
            }
            set => _AvailableHeaders = value;
        }

        private string[] _UsedHeaders;
        public string[] UsedHeaders { get => _UsedHeaders; set => _UsedHeaders = value; }

        public void AddToUsedHeaders(string arrayText)
        {
            MoveFromArray(arrayText, ref _AvailableHeaders, ref _UsedHeaders);
        }

        public void RemoveFromUsedHeaders(string arrayText)
        {
            MoveFromArray(arrayText, ref _UsedHeaders, ref _AvailableHeaders);
        }

        /// <summary>
        /// Appends arrayText to the target array, then rebuilds the source without it. The source
        /// must hold arrayText exactly once: if it is absent, newSource is one slot short and the copy
        /// loop overruns; duplicates leave null slots. Example: source {a,b,c}, target {} moving
        /// "b" gives source {a,c}, target {b}.
        /// </summary>
        private void MoveFromArray(string arrayText, ref string[] sourceArray, ref string[] targetArray)
        {
            //push down target header
            string[] newTarget = new string[targetArray.Length + 1];
            targetArray.CopyTo(newTarget, 0);
            newTarget[newTarget.Length - 1] = arrayText;
            targetArray = new string[newTarget.Length];
            newTarget.CopyTo(targetArray, 0);

            //remove from source header
            string[] newSource = new string[sourceArray.Length - 1];
            int index = 0;
            for (int i = 0; i < sourceArray.Length; i++)
            {
                if (sourceArray[i] != arrayText)
                {
                    newSource[index] = sourceArray[i];
                    index++;
                }
            }

            sourceArray = new string[newSource.Length];

            newSource.CopyTo(sourceArray, 0);
        }

        public void ResetHeaders()
        {
            _UsedHeaders = new string[0];
            // Available starts as every column name of the parsed table, in column order, and used
            // starts empty.
            _AvailableHeaders = Headers;
        }

        private string[] _Headers = new string[0];
        public string[] Headers
        {
            get
            {
                // Parsing runs only while the table has no rows, so a parse that yields no rows is
                // repeated on the next read.
                if (ContentDataTable.Rows.Count == 0)
                {
                    ContentDataTable = ParseData();
                }
                // Names are rebuilt from the columns on every read, so a value assigned through
                // the setter is replaced the next time Headers is read.
                _Headers = PopulateHeaders(ContentDataTable);
                return _Headers;
            }
            set => _Headers = value;
        }


        private string[] PopulateHeaders(DataTable contentDataTable)
        {
            string[] list = new string[0];
            list = new string[contentDataTable.Columns.Count];
            for (int i = 0; i < contentDataTable.Columns.Count; i++) { list[i] = contentDataTable.Columns[i].ColumnName; }

            return list;
        }

        public abstract DataTable ParseData();
    }
}

/*
 * Reads the worksheet named sheet1 of an Excel workbook at FileName through the Jet OLE DB
 * provider, and stores its rows as the reader's ContentDataTable.
 */
using System;
using System.Data;
using System.Data.OleDb;

namespace DX_STATA.Classes
{
    public class SasFileReader : DataFileReader
    {
        public override DataTable ParseData()
        {
            DataTable data = new DataTable();
            try
            {

                // connect to the database
                string ConnectStr = "Provider=Microsoft.Jet.OLEDB.4.0;" +
                                    "Data Source=" + this.FileName + ";" +
                                    "Extended Properties=\"Excel 8.0;" +
                                    "HDR=Yes;\"";
                OleDbConnection myConnection = new OleDbConnection(ConnectStr);
                myConnection.Open();

                // Get all rows from the spreadsheet
                string SelString = "SELECT  * FROM [sheet1$]";

                OleDbCommand myCommand = new OleDbCommand(SelString, myConnection);

                // display them in a table
                OleDbDataAdapter myAdapter = new OleDbDataAdapter(SelString, myConnection);
                 myAdapter.Fill(data);
                myConnection.Close();
            }
            catch (Exception)
            {

            }

            // Any exception inside the try is swallowed, so a failed open or read still reaches
            // this line and stores whatever data holds, possibly an empty table.
            this.ContentDataTable = data;
            return data;

        }

        public SasFileReader(string fileName) { this.FileName = fileName; }
        private SasFileReader() { }
    }
}

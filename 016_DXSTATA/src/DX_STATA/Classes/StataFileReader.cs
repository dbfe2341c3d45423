/*
 * Loads a Stata data set saved as XML into a flat DataTable of strings. The file is read into a
 * DataSet, whose inferred tables hold value-label sets, per-variable label-set names, observations
 * and variable labels. These are combined in stages: columns from variable names, one row per
 * observation, coded values swapped for their labels, and last the columns renamed to their
 * variable labels.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml;

namespace DX_STATA.Classes
{
    public class StataFileReader : DataFileReader
    {
        #region Constants
        private const string TABLENAME_VALLAB = "vallab";
        private const string TABLENAME_VALLAB_LABEL = "vallab_label";
        private const string TABLENAME_LBLNAME = "lblname";
        private const string TABLENAME_O = "o";
        //--
        private const string COLNAME_NAME = "name";
        private const string COLNAME_VARNAME = "varname";
        private const string COLNAME_VAlUE = "value";
        private const string COLNAME_LBLNAME_TEXT = "lblname_text";
        private const string COLNAME_LABEL_TEXT = "label_text";
        #endregion Constants

        public StataFileReader(string fileName) { this.FileName = fileName; }
        private StataFileReader() { }

        public override DataTable ParseData()
        {
            DataSet metadata = new DataSet();
            string xmlfile = this.FileName;

            DataTable data = new DataTable();
            if (File.Exists(xmlfile))
            {
                XmlReaderSettings settings = new XmlReaderSettings();
                // DTDs are parsed but the resolver is null, so external entities and DTD files are
                // not fetched.
                settings.DtdProcessing = DtdProcessing.Parse;
                settings.XmlResolver = null;
                using (XmlReader reader = XmlReader.Create(xmlfile, settings))
                {
                    // ReadXml infers one table per repeating element and names parent-child
                    // relations parent_child. An element's text that sits beside attributes lands
                    // in a column named element_Text, which is why label_Text and v_Text appear
                    // below.
                    metadata.ReadXml(reader);
                }
                DataRow newRow = data.NewRow();
                #region Setup Value label dictionaries
                // Maps each label-set name to its value-to-label lookup, built from the set's
                // child label rows, with both levels keyed on text.
                Dictionary<string, Dictionary<string, string>> ValLabDict = new Dictionary<string, Dictionary<string, string>>();
                if (metadata.Tables.Contains(TABLENAME_VALLAB))
                {
                    foreach (DataRow drow in metadata.Tables[TABLENAME_VALLAB].Rows)
                    {
                        string valuelabelname = drow[COLNAME_NAME].ToString();
                        //-
                        Dictionary<string, string> valuelabellist = new Dictionary<string, string>();
                        foreach (DataRow labelRow in drow.GetChildRows(TABLENAME_VALLAB_LABEL))
                        {
                            valuelabellist.Add(labelRow[COLNAME_VAlUE].ToString(), labelRow["label_Text"].ToString());
                        }
                        ValLabDict.Add(valuelabelname, valuelabellist);
                    }
                }
                #endregion Setup Value label dictionaries

                #region Build the data table with the column name as mapped with the variable label
                Dictionary<string, string> VarNameValLabName = new Dictionary<string, string>();
                // Adds one column per lblname row, named by its varname, so column order follows
                // the lblname rows and must match the order of each observation's values.
                for (int i = 0; i < metadata.Tables[TABLENAME_LBLNAME].Rows.Count; i++)
                {
                    //Col name
                    data.Columns.Add(metadata.Tables[TABLENAME_LBLNAME].Rows[i][COLNAME_VARNAME].ToString());

                    if (metadata.Tables[TABLENAME_LBLNAME].Columns.Contains("lblname_Text"))
                    {
                        // Only variables with a non-blank label-set name are recorded, keyed by
                        // the variable name and pointing to that label-set name.
                        if (metadata.Tables[TABLENAME_LBLNAME].Rows[i]["lblname_Text"].ToString().Trim().Length > 0)
                            VarNameValLabName.Add(metadata.Tables[TABLENAME_LBLNAME].Rows[i][COLNAME_VARNAME].ToString(), metadata.Tables[TABLENAME_LBLNAME].Rows[i]["lblname_Text"].ToString());
                    }
                }
                #endregion Build the data table with the column name as mapped with the variable label

                #region Assign data values
                // Each o row is one observation. Its o_v child rows are taken by position, so the
                // i-th value fills the i-th column, and an observation needs at least as many
                // values as there are columns.
                foreach (DataRow drow in metadata.Tables[TABLENAME_O].Rows)
                {
                    newRow = data.NewRow();
                    DataRow[] valueRows = drow.GetChildRows("o_v");
                    for (int i = 0; i < data.Columns.Count; i++)
                    {
                        newRow[i] = valueRows[i]["v_Text"].ToString();
                    }

                    //Map value labels
                    if (ValLabDict.Count > 0)
                    {
                        foreach (string varname in VarNameValLabName.Keys)
                        {
                            try
                            {
                                // Example: variable sex tied to a set mapping 1 to Male turns a
                                // stored "1" into "Male". A value missing from its set throws
                                // inside the try, and the raw code stays.
                                newRow[data.Columns[varname].Ordinal] = ValLabDict[VarNameValLabName[varname]][newRow[data.Columns[varname].Ordinal].ToString()];
                            }
                            catch (Exception) { }

                        }
                    }

                    data.Rows.Add(newRow);
                }
                #endregion Assign data values

                #region Assign Varialbe labels
                // Renaming runs after the value mapping because that lookup finds columns by
                // variable name. A rename that fails, for a varname with no column or a label
                // already used as a column name, leaves the column unchanged.
                if (metadata.Tables.Contains("vlabel"))
                foreach (DataRow drow in metadata.Tables["vlabel"].Rows)
                {
                    try { data.Columns[drow[COLNAME_VARNAME].ToString()].ColumnName = drow["vlabel_Text"].ToString(); } catch (Exception) { }
                }
                #endregion Assign Varialbe labels

                newRow.AcceptChanges();

            }

            this.ContentDataTable = data;
            return data;

        }
    }
}

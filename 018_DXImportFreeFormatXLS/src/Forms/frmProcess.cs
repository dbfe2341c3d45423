/*
 * On activation, the form imports each selected Excel file into the target database once and lists
 * each file after it is processed. On Finish, it lets the user save a copy of that database as an
 * .mdb file. State is shared through Utility: IsProcessCompleted stops the import from running
 * again, and TargetDataBasePath, SourceDataBaseName and SourceFiles supply its inputs.
 */
using System;
using System.IO;
using System.Data;
using System.Windows.Forms;
using GaltaRio.UC.DI_UCExcel;
using GaltaRio.Lib.DI_LibWizForm;
using DX_Import_Free_Format_XLS.Common;
using DX_Import_Free_Format_XLS.BussinessLogic;

namespace DX_Import_Free_Format_XLS.Forms
{
    public partial class frmProcess : WizForm
    {
        public frmProcess()
        {
            InitializeComponent();
        }

        private void frmProcess_Activated(object sender, EventArgs e)
        {
            // Painting the form and pumping messages first lets it show before the synchronous
            // import ties up the UI thread.
            this.Refresh();
            Application.DoEvents();
            ApplyUserPreferences();
            System.Threading.Thread.Sleep(100);
            // Activated fires every time the form regains focus, so the flag set below limits the
            // import to one run; it is skipped while no target path is set.
            if (!Utility.IsProcessCompleted & !string.IsNullOrEmpty(Utility.TargetDataBasePath))
            {
                lstFile.Items.Clear();
                ProcessExcelFiles();
                Utility.IsProcessCompleted = true;
                Utility.goStatusBar.Visible = false;
            }
        }

        private void ProcessExcelFiles()
        {
            Database databasehandle = new Database(Utility.TargetDataBasePath);
            // ToLower makes the extension test case-insensitive, so "DATA.MDB" also gets a
            // template.
            if (Path.GetExtension(Utility.SourceDataBaseName).ToLower() == ".mdb")
            {
                databasehandle.MakeTemplate();
            }
            foreach (string excelFileName in Utility.SourceFiles)
            {
                this.DoImportProcess(databasehandle, excelFileName);
                this.AddExcelFileIntoList(excelFileName);
            }
            DIMessageBox.ShowMsg(DIMessageBox.DIMessage.DATABASE_TRANSFORMED_SUCESSFULLY);
        }

        private void DoImportProcess(Database databasehandle, string excelFileName)
        {
            DataTable sheetDataTable;
            // The same Mapping instance goes to GetDefaultValues and then to InsertData.
            Mapping mapProp = new Mapping(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
            DIExcel dataBook = new DIExcel(excelFileName);
            sheetDataTable = dataBook.GetDataTableFromSheet("DI LINK");
            // An empty sheet skips progress and insert, but the caller still lists the file.
            if (sheetDataTable.Rows.Count > 0)
            {
                Utility.SetProgressbar(0, sheetDataTable.Rows.Count);
                databasehandle.GetDefaultValues(sheetDataTable, mapProp);
                // Rows are inserted only when the sheet's first column is named "Column1".
                if (sheetDataTable.Columns[0].ColumnName == "Column1")
                {
                    databasehandle.InsertData(sheetDataTable, mapProp, dataBook);
                }
            }
        }
        private void AddExcelFileIntoList(string excelFileName)
        {
            lstFile.Items.Add(excelFileName);
        }

        /// <summary>
        /// Applies language strings from the language file.
        /// </summary>
        private void ApplyUserPreferences()
        {
            System.Xml.XmlDocument xmlDoc = Utility.GetLanguageFile();
            lstFile.Columns[0].Text = Utility.GetLngStringValue(xmlDoc, "LOCATION");
        }

        private void frmProcess_DAFormCancelClicked(ref NavigateArgs e)
        {
            Utility.CloseApplication(true);
        }

        private void frmProcess_DAFormFinishClicked(ref NavigateArgs e)
        {
            string strfileName = string.Empty;
            saveFileDialog1.Filter = "Microsoft Access(*.mdb)|*.mdb";
            // The suggested name keeps the target's base name with an .mdb extension, so
            // "C:\tmp\out.dat" is offered as "out.mdb".
            saveFileDialog1.FileName = Path.GetFileNameWithoutExtension(Utility.TargetDataBasePath) + ".mdb";
            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                strfileName = saveFileDialog1.FileName;
                // An existing file is overwritten; if the dialog is cancelled, nothing is copied
                // and the application stays open.
                File.Copy(Utility.TargetDataBasePath, strfileName, true);
                Utility.CloseApplication(false);
            }
        }
    }
}

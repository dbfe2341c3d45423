/*
 * Drives the free-format XLS import wizard end to end through its real forms: choosing workbooks
 * and a database, linking cells in the workbook view, copying, clearing and replacing links,
 * running the import and saving the result. The helpers at the top build the wizard, select grid
 * cells and feed one-row tables into the pick lists. The fixture's helpers (Member, Call, Open,
 * Click, Navigate and the saved-link readers) reach into the forms. Tests share state through
 * Utility's static members, such as SourceFiles and the database paths, and through the preference
 * file that SetPref edits. Modal dialogs are answered from a WinForms Timer, whose ticks run
 * inside the dialog's message loop while the call that opened it is still blocked.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using MappingType = DX_Import_Free_Format_XLS.BussinessLogic.MappingType;
using DX_Import_Free_Format_XLS.Common;
using DX_Import_Free_Format_XLS.Forms;
using GaltaRio.UC.DI_UCExcel;
using Xunit;

namespace DX_Import_Free_Format_XLS.Tests
{
    public class JobTests : Fixture
    {
        /// <summary>
        /// Points a recent-folder list in the preference file at a folder by writing the folder
        /// into the value of the first empty mru1 item after the quoted section name, and leaves
        /// the rest of the file as it was.
        /// </summary>
        private static void SetPref(string section, string folder)
        {
            string pref = Utility.Applicationpath + "/bin/DX_Pref.xml";
            string text = File.ReadAllText(pref);
            // The search starts at the section name, so an mru1 item of an earlier section is
            // skipped. If the section or an empty mru1 item after it is missing, the -1 index
            // makes IndexOf or Substring throw.
            int at = text.IndexOf("<item key=\"mru1\" value=\"\" />", text.IndexOf("\"" + section + "\""));
            // 28 is the length of the empty item text, so the tail starts just after it; for
            // example, folder /tmp/s turns the item into value="/tmp/s".
            File.WriteAllText(pref, text.Substring(0, at) + "<item key=\"mru1\" value=\"" + folder + "\" />" + text.Substring(at + 28));
        }

        /// <summary>The wizard as the program starts it: the main window with the four steps.</summary>
        private static T Step<T>() where T : Form
        {
            Program.mdi = new frmMain();
            Program.InsertForms();
            Program.mdi.Show();
            // Returns the first MDI child of type T, or null when the main window holds none.
            foreach (Form step in Program.mdi.MdiChildren) if (step is T) return (T)step;
            return null;
        }

        private frmLinkingStep LinkingStep()
        {
            // The workbook joins the shared source list before the step is created. OnActivated is
            // then called by hand, so the step's activation work has run before a test touches the
            // workbook view.
            Utility.SourceFiles.Add(Book);
            frmLinkingStep step = new frmLinkingStep();
            step.Show();
            Call(step, "OnActivated", EventArgs.Empty);
            return step;
        }

        private static ExcelControl Excel(frmLinkingStep step)
        {
            return (ExcelControl)Member(step, "ExcelControl1");
        }

        /// <summary>Selects cells (row, column from 0) in the workbook view, as the mouse does.</summary>
        private static void Select(ExcelControl excel, params int[] rowColumn)
        {
            // The grid is the first child control of the view held in the Workbook member.
            DataGridView grid = (DataGridView)((Control)Member(excel, "Workbook")).Controls[0];
            // The DataGridView indexer takes the column first, so the pair (1, 1) makes B2 current
            // and (0, 1) makes B1 current.
            grid.CurrentCell = grid[rowColumn[1], rowColumn[0]];
            // Each further pair is added to the selection; for example, Select(excel, 1, 2, 2, 2)
            // leaves C2 current with C3 also selected.
            for (int i = 2; i < rowColumn.Length; i += 2) grid[rowColumn[i + 1], rowColumn[i]].Selected = true;
        }

        private static void Menu(ExcelControl excel, string item)
        {
            ((MenuItem)Member(excel, item)).PerformClick();
        }

        private static DataTable Table(params string[] columnsThenValues)
        {
            DataTable table = new DataTable();
            // The first half of the arguments names the columns and the second half fills a single
            // row. Six strings give three columns, and with an odd count the last value is
            // dropped.
            int columns = columnsThenValues.Length / 2;
            for (int i = 0; i < columns; i++) table.Columns.Add(columnsThenValues[i]);
            DataRow row = table.NewRow();
            for (int i = 0; i < columns; i++) row[i] = columnsThenValues[columns + i];
            table.Rows.Add(row);
            return table;
        }

        private static void Pick(ListBox list, DataTable rows)
        {
            list.DataSource = rows;
            // The second column is shown, which for the tables below is the name column, such as
            // Population or India. The first row is then selected as the user's pick.
            list.DisplayMember = rows.Columns[1].ColumnName;
            list.SelectedIndex = 0;
        }

        [Fact]
        public void WorkbooksPickedFromARecentFolderBecomeTheSourceFiles()
        {
            // Another workbook and a non-workbook file are put in the same folder as the fixture
            // workbook, so the selection can include both kinds.
            File.WriteAllText(Path.Combine(Sheets, "second.xls"), "");
            File.WriteAllText(Path.Combine(Sheets, "notes.txt"), "");
            SetPref("mru_xls_free", Sheets);
            frmSelectFile step = Step<frmSelectFile>();
            Call(step, "OnActivated", EventArgs.Empty);
            Assert.Equal(Sheets, step.cmbFile.Text);

            // Items are joined by {[~]}. The text file is picked too, yet the expected source list
            // below holds only the two .xls files.
            step.DI5_SelectionList.diprop_SetSelectedItems = "survey.xls{[~]}second.xls{[~]}notes.txt";
            Navigate(step, "btnNext");

            // Paths are built with a forward slash, and sorting removes the order because only the
            // set of files taken matters.
            Assert.Equal(new[] { Sheets + "/second.xls", Sheets + "/survey.xls" }, Utility.SourceFiles.Cast<string>().OrderBy(f => f));
            // Leaving the step writes the chosen folder back into the preference file.
            Assert.Contains("value=\"" + Sheets + "\"", File.ReadAllText(Utility.Applicationpath + "/bin/DX_Pref.xml"));
        }

        [Fact]
        public void ComingBackToTheStepKeepsAllFourRecentFolders()
        {
            ComboBox recent = new ComboBox();
            for (int i = 1; i <= 4; i++)
            {
                string folder = Path.Combine(Root, "folder" + i);
                Directory.CreateDirectory(folder);
                // Four distinct folders fill the recent list, and folder4 is the last one added.
                MRU.SetMRU(Utility.MRU_KEY.MRU_DX_FREE_FORMAT, folder, ref recent, false, true);
            }
            frmSelectFile step = Step<frmSelectFile>();
            Call(step, "OnActivated", EventArgs.Empty);
            // Activating twice is the same as coming back to the step, and the list must neither
            // grow nor lose entries on the second pass.
            Call(step, "OnActivated", EventArgs.Empty);

            Assert.Equal(4, step.cmbFile.Items.Count);
            Assert.Equal(Path.Combine(Root, "folder4"), step.cmbFile.Text);
        }

        [Fact]
        public void ThePickedDatabaseIsCopiedToTheTempFolder()
        {
            string databases = Path.Combine(Root, "databases");
            Directory.CreateDirectory(databases);
            File.WriteAllText(Path.Combine(databases, "target.mdb"), "database");
            // The recent-databases section points at the folder, so the step opens on it without
            // browsing.
            SetPref("mru_databases", databases);
            frmSelectDataBase step = Step<frmSelectDataBase>();
            step.Show();
            Assert.Equal(databases, step.cmbFile.Text);

            step.DI5_SelectionList1.diprop_SetSelectedItems = "target.mdb";
            Navigate(step, "btnNext");

            Assert.Equal(databases + "/target.mdb", Utility.SourceDataBaseName);
            // The file name is appended straight onto the temp folder path. Reading the content
            // back from there shows the copy really took place.
            Assert.Equal(Utility.ExchangeDefaultTempFolder + "target.mdb", Utility.TargetDataBasePath);
            Assert.Equal("database", File.ReadAllText(Utility.TargetDataBasePath));
        }

        [Fact]
        public void ADoubleClickedCellIsLinkedAndTheLinkSavedInTheDILinkSheet()
        {
            frmLinkingStep step = LinkingStep();
            ExcelControl excel = Excel(step);
            // Row 1, column 1 is B2, the cell the link is saved under as $B$2.
            Select(excel, 1, 1);
            // A double-click on the selected cell opens the linking window, which Open fetches
            // next.
            Call(excel, "workbook_DoubleClick", null, EventArgs.Empty);
            LinkingWindow window = Open<LinkingWindow>();

            Call(window, "btnLinkIndicator_Click", null, EventArgs.Empty);
            frmIUS ius = Open<frmIUS>();
            Pick(ius.lstIndicator, Table("Indicator_NId", "Indicator_Name", "Indicator_GId", "1", "Population", "IND-1"));
            Pick(ius.lstUnit, Table("Unit_NId", "Unit_Name", "Unit_GId", "1", "Number", "UNIT-1"));
            Pick(ius.lstSubgroup, Table("Subgroup_Val_NId", "Subgroup_Val", "Subgroup_Val_GId", "1", "Total", "SG-1"));
            Click(ius.btnOK);

            Call(window, "btnLinkTime_Click", null, EventArgs.Empty);
            frmTimePeriod time = Open<frmTimePeriod>();
            time.rdoReference.Checked = true;
            // The time is linked by reference: B1 is selected while the time dialog is open, and
            // the saved Time column reads B1.
            Select(excel, 0, 1);
            Click(time.btnOK);

            Call(window, "btnLinkAreaName_Click", null, EventArgs.Empty);
            frmArea area = Open<frmArea>();
            Pick(area.lstArea, Table("Area_NId", "Area_Name", "Area_ID", "1", "India", "IND"));
            Click(area.btnOK);

            Call(window, "btnLinkSource_Click", null, EventArgs.Empty);
            Source source = Open<Source>();
            // Publisher, title and year are joined with underscores into the source name seen in
            // the expected row below.
            source.Publisher = "WHO";
            source.Title = "Survey";
            source.Year = "2005";
            Click(source.btnOK);

            // The window is still open after the four pick dialogs. Ticking the area box before OK
            // also makes the chosen area the default, as the default rows checked below show.
            Assert.True(window.Visible);
            ((CheckBox)Member(window, "ckboxArea")).Checked = true;
            Click((Button)Member(window, "btnOK"));

            DataTable links = SavedLinks();
            DataRow link = SavedLink(links, "$B$2");
            // The expected values follow the column list in order: for example, Time is B1 with
            // TimeType 1 for the reference, and the joined source name has SourceType 2.
            Assert.Equal("Population|IND-1|Number|UNIT-1|Total|SG-1|India|IND|B1|1|WHO_Survey_2005|2",
                string.Join("|", new[] { "Indicator Name", "Ind GID", "Unit", "Unit GID", "Subgroup", "Subgroup GID", "Area Name", "AreaID", "Time", "TimeType", "Source", "SourceType" }
                    .Select(c => link[c].ToString())));
            Assert.Equal("India", links.Rows[DILinkDefaultValuesRows.AreaRow]["Column3"]);
            Assert.Equal("IND", links.Rows[DILinkDefaultValuesRows.AreaRow]["Column4"]);
            // A linked cell gets an interior colour, so B2 no longer has the empty colour.
            Assert.NotEqual(Color.Empty, ((SpreadsheetGear.Windows.Forms.WorkbookView)Member(excel, "Workbook")).ActiveWorkbook.Worksheets[0].Cells["B2"].Interior.Color);
        }

        [Fact]
        public void CopiedLinksArePastedWithTheirReferencesMoved()
        {
            // One saved link sits at B2, and its time refers to B1.
            WriteLinks(null, "$B$2", Link("B1", MappingType.Reference, "WHO_Survey_2005", MappingType.Multiple));
            ExcelControl excel = Excel(LinkingStep());
            Select(excel, 1, 1);
            Call(excel, "Workbook_KeyDown", null, new KeyEventArgs(Keys.Control | Keys.C));
            // After Ctrl+C on B2, Ctrl+V lands on C2 and C3, which are both selected here.
            Select(excel, 1, 2, 2, 2);
            Call(excel, "Workbook_KeyDown", null, new KeyEventArgs(Keys.Control | Keys.V));

            // Paste Special: only the ticked fields go over.
            Timer timer = new Timer();
            timer.Interval = 100;
            // The paste-special dialog is modal, so this tick keeps polling until Open finds it.
            // It then stops the timer before answering.
            timer.Tick += delegate
            {
                frmPasteSpecial special = Open<frmPasteSpecial>();
                if (special == null) return;
                timer.Stop();
                ListView fields = (ListView)Member(special, "lvwPasteSpecial");
                // Every field but the first is unticked. D2 ends up with a time and an empty
                // indicator, which shows the first field is the time.
                for (int i = 1; i < fields.Items.Count; i++) fields.Items[i].Checked = false;
                Click((Button)Member(special, "btnOK"));
            };
            timer.Start();
            // B2 is copied by menu and pasted special onto D2, and the timer answers the dialog
            // that the menu opens.
            Select(excel, 1, 1);
            Menu(excel, "mnuCopy");
            Select(excel, 1, 3);
            Menu(excel, "mnuPasteSpecial");
            timer.Dispose();

            DataTable links = SavedLinks();
            // The time reference moves with the paste by column: B1 copied from B2 becomes D1 on
            // D2 and C1 on C2.
            Assert.Equal("D1", SavedLink(links, "$D$2")["Time"]);
            Assert.Equal("", SavedLink(links, "$D$2")["Indicator Name"].ToString());
            Assert.Equal("C1", SavedLink(links, "$C$2")["Time"]);
            Assert.Equal("C3", SavedLink(links, "$C$3")["Time"]);
            // A normal paste carries the source and the indicator too, unlike the paste special
            // onto D2.
            Assert.Equal("WHO_Survey_2005", SavedLink(links, "$C$3")["Source"]);
            Assert.Equal("Population", SavedLink(links, "$C$3")["Indicator Name"]);
        }

        [Fact]
        public void ClearedCellsLoseTheirLinks()
        {
            // There are two linked cells, so the test can check that clearing touches only the
            // selected B2.
            WriteLinks(null, "$B$2", Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple),
                             "$C$2", Link("2006", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple));
            ExcelControl excel = Excel(LinkingStep());
            Select(excel, 1, 1);
            Menu(excel, "mnuClearAllLinkInfo");

            DataTable links = SavedLinks();
            // SavedLink gives null once a cell has no row in the saved links.
            Assert.Null(SavedLink(links, "$B$2"));
            Assert.Equal("2006", SavedLink(links, "$C$2")["Time"]);
        }

        [Fact]
        public void FindAndReplaceRewritesTheLinksOfTheWorkbook()
        {
            WriteLinks(null, "$B$2", Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple),
                             "$B$3", Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple));
            ExcelControl excel = Excel(LinkingStep());
            Select(excel, 1, 1);
            Menu(excel, "mnuFindAndReplace");
            frmFindAndReplace dialog = Open<frmFindAndReplace>();
            Infragistics.Win.UltraWinGrid.UltraGridRow area = ((Infragistics.Win.UltraWinGrid.UltraGrid)Member(dialog, "ultraGrid1")).Rows[(int)FindAndReplaceRows.Area];
            // The area row of the grid is ticked, set to find India and applied to all cells. The
            // Link mappings carry that area, as RuleTests also shows.
            area.Cells[FindNReplaceColumns.Column1].Value = true;
            area.Cells[FindNReplaceColumns.Find].Value = "India";
            area.Cells[FindNReplaceColumns.AllCells].Value = true;
            // ShowAreaForm opens the area picker for the replacement value, which is answered
            // below with Bharat and BHR.
            Call(dialog, "ShowAreaForm");
            frmArea picker = Open<frmArea>();
            Pick(picker.lstArea, Table("Area_NId", "Area_Name", "Area_ID", "2", "Bharat", "BHR"));
            Click(picker.btnOK);
            Click((Button)Member(dialog, "btnOk"));

            DataTable links = SavedLinks();
            Assert.Equal("Bharat", SavedLink(links, "$B$2")["Area Name"]);
            // Both cells changed: the name is checked on one and the ID on the other.
            Assert.Equal("BHR", SavedLink(links, "$B$3")["AreaID"]);
        }

        [Fact]
        public void TheImportReadsTheLinksAndGoesToTheAccessDatabase()
        {
            WriteLinks(null, "$B$2", Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple));
            Utility.SourceFiles.Add(Book);
            Utility.SourceDataBaseName = Path.Combine(Root, "target.mdb");
            Utility.TargetDataBasePath = Utility.ExchangeDefaultTempFolder + "target.mdb";
            // The target is an empty file in the temp folder, and the run has to get as far as
            // opening it.
            File.WriteAllText(Utility.TargetDataBasePath, "");
            frmProcess step = new frmProcess();

            Exception thrown = Assert.ThrowsAny<Exception>(() => Call(step, "ProcessExcelFiles"));

            // Jet is not on this machine: the import stops where the database is opened.
            Assert.Contains("DataHelper", thrown.InnerException.StackTrace);
            // Both frames must appear in the inner exception's stack. So the failure has to come
            // from the database constructor on the DataHelper path, and any earlier failure, such
            // as in reading the links, fails this test.
            Assert.Contains("Database..ctor", thrown.InnerException.StackTrace);
        }

        [Fact]
        public void FinishSavesTheImportedDatabaseWhereTheUserSays()
        {
            Utility.TargetDataBasePath = Utility.ExchangeDefaultTempFolder + "target.mdb";
            File.WriteAllText(Utility.TargetDataBasePath, "imported");
            string saveAs = Path.Combine(Root, "result.mdb");
            frmProcess step = new frmProcess();
            SaveFileDialog dialog = (SaveFileDialog)Member(step, "saveFileDialog1");
            Timer timer = new Timer();
            timer.Interval = 200;
            timer.Tick += delegate
            {
                // The dialog's inner form is polled until it is visible. Only then are its file
                // name box and save button used and the timer stopped.
                Form shown = (Form)Member(dialog, "form");
                if (shown == null || !shown.Visible) return;
                timer.Stop();
                ((ComboBox)Member(dialog, "fileNameComboBox")).Text = saveAs;
                Click((Button)Member(dialog, "openSaveButton"));
            };
            timer.Start();
            // Finish blocks while the save dialog is up, and the timer answers the dialog from
            // inside that wait.
            Navigate(step, "btnFinish");
            timer.Dispose();
            // The save ends the program (Application.ExitThread): its quit message is taken here.
            Application.DoEvents();

            // The content of the imported temp file shows up at the chosen path.
            Assert.Equal("imported", File.ReadAllText(saveAs));
        }

        [Fact]
        public void AboutShowsTheToolAndExitAsksFirst()
        {
            frmMain main = new frmMain();
            string about = null;
            Timer timer = new Timer();
            timer.Interval = 100;
            timer.Tick += delegate
            {
                GaltaRio.UC.DI_UCAboutForm.AboutForm shown = Open<GaltaRio.UC.DI_UCAboutForm.AboutForm>();
                if (shown == null) return;
                timer.Stop();
                // The about form's name is recorded before the form is closed, so the assertion
                // can run after the modal call returns.
                about = shown.ApplicaitonName;
                shown.Close();
            };
            timer.Start();
            Call(main, "mnuAbout_Click", null, EventArgs.Empty);
            timer.Dispose();
            Assert.Equal("DX XLS Data Capture", about);

            // Answer presses No on the question that Exit raises and hands back its text. With No,
            // the main window is not disposed.
            string asked = Answer("btnNo", () => main.mnuExit.PerformClick());
            Assert.Equal("Do you want to exit?", asked);
            Assert.False(main.IsDisposed);
        }
    }
}

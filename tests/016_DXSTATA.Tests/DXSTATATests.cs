/*
 * Drives the STATA import tool's two-step wizard through its real forms, from picking a source
 * folder and file in step 1 to mapping columns and finishing in step 2. The constructor and
 * Dispose give each test a fresh temporary layout and a running main window, and tear them down
 * afterwards. Step1 and Step2 are the forms held in Utility.goFormsArray, and most checks read the
 * static Utility fields that the forms set. Dialogs opened by clicks are answered by
 * DialogAnswer's timer, which also collects the message texts. The last two tests call
 * DataProcessor.FillPlaceholders directly and compare the SQL it builds.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using DX_STATA.Classes;
using DX_STATA.Forms;
using Xunit;
using static DX_STATA.Tests.TestSupport;

namespace DX_STATA.Tests
{
    /// <summary>
    /// xUnit makes a new instance for every Fact, so the constructor and Dispose bracket each test
    /// with its own Root folder.
    /// </summary>
    public class DXSTATATests : IDisposable
    {
        public DXSTATATests()
        {
            // StartProgram writes SourceFolder into [mru_stata] mru1 before preferences load,
            // which is why step 1 opens on that folder.
            StartProgram();
        }

        public void Dispose()
        {
            // Forms are hidden, not closed, and Root is deleted with IOException ignored, so a
            // locked file does not fail the test.
            StopProgram();
        }

        [Fact]
        public void PickTheStataFileFromTheRecentFolder()
        {
            // The recent folder from DX_Pref.xml [mru_stata] is in the combo and its .xml files are listed.
            Assert.Equal(SourceFolder, Step1.cmbFile.Text);
            Assert.True(Step1.rbnSTATA.Checked);

            // A recent folder picked in the combo goes to the top of the list in DX_Pref.xml.
            string sOther = Path.Combine(Root, "other");
            Directory.CreateDirectory(sOther);
            // Adds sOther to the combo's recent list, so the combo then holds at least two folders
            // and index 1 can be picked.
            Utility.SetMRU(MRUKey.MRU_STATA, sOther, ref Step1.cmbFile, true, true);
            Step1.cmbFile.SelectedIndex = 1;
            // DX_Pref.xml is read again from disk, so the check covers what was saved and not only
            // the combo's items.
            DI5_INIFile.DI5_IniFileReader oPref = new DI5_INIFile.DI5_IniFileReader(Path.Combine(Root, "bin/DX_Pref.xml"));
            // The assertions expect the folder picked at index 1 written back as mru1, with sOther
            // behind it as mru2.
            Assert.Equal(SourceFolder, oPref.GetIniValue("mru_stata", "mru1"));
            Assert.Equal(sOther, oPref.GetIniValue("mru_stata", "mru2"));

            // GoToMapping selects the file in the list and presses Next, which must set the source
            // file name and type and show step 2.
            GoToMapping("literacy.xml");

            // The path is joined with "/" here, so it must match the program's own joining
            // exactly.
            Assert.Equal(SourceFolder + "/literacy.xml", Utility.gsSourceFileName);
            Assert.Equal(SourceType.XMLFile, Utility.sourceFileType);
            Assert.True(Step2.Visible);
        }

        [Fact]
        public void TheStataFileIsReadWithItsLabelsAndPreviewed()
        {
            GoToMapping("literacy.xml");

            // Variable labels name the columns; value labels replace the coded regions (9 has none).
            DataTable oSource = (DataTable)Step2.dgSource.DataSource;
            Assert.Equal(new[] { "Region name", "Year", "Literacy rate" }, oSource.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
            // Codes 1 and 2 are shown through their value labels, while the third row's code has
            // no label and keeps its number as text.
            Assert.Equal(new[] { "North", "South", "9" }, oSource.Rows.Cast<DataRow>().Select(r => r[0].ToString()));
            Assert.Equal(3, Step2.dgSource.Rows.Count);
            // The mapping combo offers the same labelled names, in the same column order, as the
            // preview table.
            Assert.Equal(new[] { "Region name", "Year", "Literacy rate" }, (string[])Ctl<ComboBox>(Step2, "cmbColumnHeaders").DataSource);
        }

        [Fact]
        public void TwoVariablesSharingAValueLabelSetBothGetItsLabels()
        {
            GoToMapping("regions.xml");

            DataTable oSource = (DataTable)Step2.dgSource.DataSource;
            Assert.Equal(new[] { "Region name", "Region of birth", "Literacy rate" }, oSource.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
            Assert.Equal(new[] { "North", "South" }, oSource.Rows.Cast<DataRow>().Select(r => r[0].ToString()));
            // Row one reads North then South and row two South then North, so each column is
            // translated through the shared label set on its own.
            Assert.Equal(new[] { "South", "North" }, oSource.Rows.Cast<DataRow>().Select(r => r[1].ToString()));
        }

        [Fact]
        public void AFileWithoutVariableLabelsKeepsTheVariableNames()
        {
            GoToMapping("unlabelled.xml");

            DataTable oSource = (DataTable)Step2.dgSource.DataSource;
            // Without variable labels the columns keep the raw variable names, but the value
            // labels still turn the codes into region names.
            Assert.Equal(new[] { "region", "rate" }, oSource.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
            Assert.Equal(new[] { "North", "South" }, oSource.Rows.Cast<DataRow>().Select(r => r[0].ToString()));
        }

        [Fact]
        public void AColumnIsMappedToAnAreaLevelAndUnmapped()
        {
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbColumns;
            ComboBox cmbColumnHeaders = Ctl<ComboBox>(Step2, "cmbColumnHeaders");

            cmbColumnHeaders.Text = "Region name";
            Ctl<ComboBox>(Step2, "cmbDIElement").Text = "Area";
            // A level that is no number is refused and maps nothing.
            Ctl<TextBox>(Step2, "txtAreaLevel").Text = "one";
            using (DialogAnswer oAnswer = new DialogAnswer("OK"))
            {
                Step2.btnAdd.PerformClick();
                // The refusal is a message box, which DialogAnswer records and closes with OK.
                Assert.Equal(new[] { "The value is not valid." }, oAnswer.Messages);
            }
            // No row is added to the mapping table when the level is refused.
            Assert.Empty(((DataTable)Step2.dgMapDetails.DataSource).Rows);
            Ctl<TextBox>(Step2, "txtAreaLevel").Text = "1";
            Step2.btnAdd.PerformClick();

            DataTable oMapped = (DataTable)Step2.dgMapDetails.DataSource;
            // The fourth item is kept as text: "False" here, and "True" for the value column in
            // the next test, following chkHasValue.
            Assert.Equal(new object[] { false, "Region name", "Area", "False" }, oMapped.Rows.Cast<DataRow>().Single().ItemArray.Take(4).ToArray());
            // A mapped column leaves the headers combo, so it cannot be mapped twice.
            Assert.DoesNotContain("Region name", (string[])cmbColumnHeaders.DataSource);

            // Ticking Delete and pressing the delete button gives the column back.
            oMapped.Rows[0][Constants.Default.DeleteRowCaption] = true;
            Step2.btnDelete.PerformClick();
            // The same table captured before the delete is now empty, so the delete removes rows
            // in place and does not bind a new table.
            Assert.Empty(oMapped.Rows);
            Assert.Contains("Region name", (string[])cmbColumnHeaders.DataSource);
        }

        [Fact]
        public void AValueColumnGetsItsIndicatorUnitAndSubgroup()
        {
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbColumns;
            Ctl<ComboBox>(Step2, "cmbColumnHeaders").Text = "Literacy rate";
            // With chkHasValue ticked, btnBrowse opens frmDataValueMapping, which the handler
            // below fills in and confirms.
            Ctl<CheckBox>(Step2, "chkHasValue").Checked = true;

            using (new DialogAnswer("OK").On("frmDataValueMapping", oForm =>
            {
                Ctl<ComboBox>(oForm, "cmbIndicator").Text = "Literacy rate";
                Ctl<ComboBox>(oForm, "cmbUnit").Text = "Percent";
                Ctl<ComboBox>(oForm, "cmbSubgroupVal").Text = "Total";
                Ctl<Button>(oForm, "btnOk").PerformClick();
            }))
            {
                Step2.btnBrowse.PerformClick();
            }

            DataRow oRow = ((DataTable)Step2.dgMapDetails.DataSource).Rows.Cast<DataRow>().Single();
            // Skip(1) drops the Delete flag: the element becomes "Data Value", followed by the
            // indicator, unit and subgroup chosen in the dialog.
            Assert.Equal(new object[] { "Literacy rate", "Data Value", "True", "Literacy rate", "Percent", "Total" },
                oRow.ItemArray.Skip(1).Take(6).ToArray());
        }

        [Fact]
        public void DefaultTimeAndSourceComeFromTheirDialogs()
        {
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbtable;

            // One DialogAnswer serves both buttons, because each click opens a different dialog
            // type and handlers are looked up by type name.
            using (DialogAnswer oAnswer = new DialogAnswer("OK")
                .On("frmAddTime", oForm =>
                {
                    Ctl<AxMSMask.AxMaskEdBox>(oForm, "axMaskEdBox").Text = "2005";
                    Ctl<Button>(oForm, "btnOk").PerformClick();
                })
                .On("frmAddSource", oForm =>
                {
                    Ctl<ComboBox>(oForm, "cmbISOCode").Text = "unicef";
                    Ctl<TextBox>(oForm, "txtTitle").Text = "Mics";
                    Ctl<TextBox>(oForm, "txtYear").Text = "2005";
                    Ctl<Button>(oForm, "btnOK").PerformClick();
                }))
            {
                Step2.btnTime.PerformClick();
                Step2.btnSource.PerformClick();
            }

            Assert.Equal("2005", Step2.txtTime.Text);
            // The source text is the ISO code and the title in upper case, joined to the year by
            // underscores.
            Assert.Equal("UNICEF_MICS_2005", Step2.txtSource.Text);
        }

        [Fact]
        public void FinishCopiesTheTemplateAndRunsTheImportIntoIt()
        {
            // The template is an Access database, which can't be made here: a stand-in file lets the
            // copy run; the inserts stop at the Access provider, which Mono lacks, so the failed
            // import is shown and the chosen file is not written.
            Directory.CreateDirectory(Path.GetDirectoryName(Utility.gsDefaultDbFileName));
            // The template file holds only a known text, so the temporary copy can be compared
            // with it below.
            File.WriteAllText(Utility.gsDefaultDbFileName, "template");
            string sTarget = Path.Combine(Root, "literacy.mdb");
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbColumns;
            Ctl<ComboBox>(Step2, "cmbColumnHeaders").Text = "Region name";
            Ctl<ComboBox>(Step2, "cmbDIElement").Text = "Area";
            Step2.btnAdd.PerformClick();
            Step2.txtIndicator.Text = "Literacy rate";

            // Finish opens a save dialog of type DialogForm, which SaveAs fills with sTarget, and
            // the resulting message box is answered with OK.
            using (DialogAnswer oAnswer = new DialogAnswer("OK").On("DialogForm", oForm => SaveAs(sTarget)))
            {
                ClickButton(Step2.ucDI5NavigationBar, "Finish");

                // Finish copies the template into the temp folder as "tempDX STATA.mdb" before it
                // imports into that copy.
                Assert.Equal("template", File.ReadAllText(Utility.gsTempFldrPath + "tempDX STATA.mdb"));
                Assert.False(File.Exists(sTarget));
                // One column mapping and three rows: (1 + 1) + (0 + 2) * 3 progress steps.
                Assert.Equal(8, Utility.goStatusBar.mProgressBar.Maximum);
                // Exactly one message box is shown, and it reports the failed import.
                Assert.Contains("The data could not be imported.", oAnswer.Messages.Single());
            }
        }

        [Fact]
        public void FinishWithoutTheTemplateShowsTheFailedCopyAndWritesNothing()
        {
            string sTarget = Path.Combine(Root, "literacy.mdb");
            GoToMapping("literacy.xml");

            using (DialogAnswer oAnswer = new DialogAnswer("OK").On("DialogForm", oForm => SaveAs(sTarget)))
            {
                ClickButton(Step2.ucDI5NavigationBar, "Finish");

                // No template exists here, so the only message names the template file set as
                // gsDefaultDbFileName in StartProgram.
                Assert.Contains("New Template.tpl", oAnswer.Messages.Single());
                Assert.False(File.Exists(sTarget));
            }
        }

        [Fact]
        public void BackGotoAndCancelWithConfirmation()
        {
            GoToMapping("literacy.xml");

            ClickButton(Step2.ucDI5NavigationBar, "Back");
            // Back returns to step 1, so the current form index drops to 0.
            Assert.Equal(0, Utility.giCurrentFormIndex);
            Step1.Activate();
            // The first combo in step 1's navigation bar lists the steps, and choosing index 1
            // jumps to step 2.
            AllControls(Step1.ucDI5NavigationBar).OfType<ComboBox>().First().SelectedIndex = 1;
            Assert.Equal(1, Utility.giCurrentFormIndex);

            // Answering No to the exit question leaves the main window open.
            using (DialogAnswer oAnswer = new DialogAnswer("No"))
            {
                ClickButton(Step2.ucDI5NavigationBar, "Cancel");
                Assert.Equal(new[] { "Do you want to exit?" }, oAnswer.Messages);
                Assert.True(Utility.goFrmMain.Visible);
            }
            using (new DialogAnswer("Yes"))
            {
                // ClearObjects asks the same question, and answering Yes makes it return true.
                Assert.True(Utility.ClearObjects(true));
            }
        }

        [Fact]
        public void TheTimeDialogRejectsAMonthAfterDecember()
        {
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbtable;

            using (DialogAnswer oAnswer = new DialogAnswer("OK").On("frmAddTime", oForm =>
            {
                // Under "yyyy.mm" the digits 200513 read as year 2005 and month 13, so the date is
                // refused and txtTime stays empty.
                Ctl<ComboBox>(oForm, "cmbFormat").SelectedItem = "yyyy.mm";
                Ctl<AxMSMask.AxMaskEdBox>(oForm, "axMaskEdBox").Text = "200513";
                // Clicked after this handler returns, so that the message box it opens gets answered.
                oForm.BeginInvoke((Action)(() =>
                {
                    Ctl<Button>(oForm, "btnOk").PerformClick();
                    // The dialog is closed after the refusal so that btnTime's click returns.
                    oForm.Close();
                }));
            }))
            {
                Step2.btnTime.PerformClick();
                Assert.Equal(new[] { "The value is not valid." }, oAnswer.Messages);
            }
            Assert.Equal("", Step2.txtTime.Text);
        }

        [Fact]
        public void TheTimeDialogTakesADayRangeUnderADayFirstCulture()
        {
            GoToMapping("literacy.xml");
            Step2.tab.SelectedTab = Step2.tbtable;
            CultureInfo oCulture = Thread.CurrentThread.CurrentCulture;
            // Under a day-first culture, 2004011320041225 must still be read as yyyy.mm.dd twice,
            // giving 13 as a day, never as a month.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-GB");
            try
            {
                using (new DialogAnswer("OK").On("frmAddTime", oForm =>
                {
                    Ctl<ComboBox>(oForm, "cmbFormat").SelectedItem = "yyyy.mm.dd-yyyy.mm.dd";
                    Ctl<AxMSMask.AxMaskEdBox>(oForm, "axMaskEdBox").Text = "2004011320041225";
                    Ctl<Button>(oForm, "btnOk").PerformClick();
                }))
                {
                    Step2.btnTime.PerformClick();
                }
            }
            finally
            {
                // The culture is restored in finally, so an error in the dialog cannot leave later
                // tests under en-GB.
                Thread.CurrentThread.CurrentCulture = oCulture;
            }
            Assert.Equal("2004.01.13-2004.12.25", Step2.txtTime.Text);
        }

        [Fact]
        public void TheNamedStatementsGetTheirValuesWithQuotesDoubled()
        {
            // The template decides which slots are quoted: "G1" is quoted, the string "false" and
            // the numbers go in bare, and the apostrophe in "Children's" is doubled.
            string sSql = DataObjects.DataProcessor.FillPlaceholders(
                DX_STATA.Classes.DataObjects.CommandKeyValues.Default.SubgroupValInsert,
                new object[] { "Children's", "G1", "false", 1, 2, 3, 4 });

            // The text is compared exactly, with its spacing and CRLF line ends, so any change to
            // the template fails the test.
            Assert.Equal("INSERT INTO [UT_Subgroup_Vals_en]  (Subgroup_Val,Subgroup_Val_GId,Subgroup_Val_Global,Subgroup_Val_Age,Subgroup_Val_Sex,Subgroup_Val_Location,Subgroup_Val_Others) \r\nVALUES  ('Children''s' , 'G1' , false , 1 , 2 ,3,4);\r\n", sSql);
        }

        [Fact]
        public void TheAreaStatementStoresTheGIdAsGiven()
        {
            // Every value is a string here, yet "1" and "2" are placed bare while Area_ID, name
            // and GId are quoted unchanged.
            string sSql = DataObjects.DataProcessor.FillPlaceholders(
                DX_STATA.Classes.DataObjects.CommandKeyValues.Default.AreaInsert,
                new object[] { "1", "N01", "North", "G1", "2", "false" });

            Assert.Equal("INSERT INTO  [UT_Area_en]  (Area_Parent_NId,Area_ID,Area_Name,Area_GId,Area_Level,Area_Global)  \r\nVALUES (1, 'N01' , 'North' , 'G1' , 2 ,false);", sSql);
        }

        /// <summary>Types the name into Mono's save dialog (Utility.goDlgsave) and presses Save.</summary>
        private static void SaveAs(string sFileName)
        {
            Type oType = typeof(FileDialog);
            // The dialog's private fields are read by reflection, and GetField returns null when a
            // field of that name does not exist, so GetValue then throws.
            Control oName = (Control)oType.GetField("fileNameComboBox", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(Utility.goDlgsave);
            Button oSave = (Button)oType.GetField("openSaveButton", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(Utility.goDlgsave);
            oName.Text = sFileName;
            // Pressing the dialog's own Save button lets it close with the typed file name.
            oSave.PerformClick();
        }
    }
}

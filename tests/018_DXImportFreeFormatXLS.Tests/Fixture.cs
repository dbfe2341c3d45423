/*
 * Base class for the free-format spreadsheet import tests. Its constructor builds a private
 * install under a fresh temporary Root, points Utility's static paths at it, reloads preferences
 * and resets shared state. It then uses NPOI to write survey.xls with a small "Data" grid and an
 * empty "Notes" sheet. WriteLinks and SavedLinks write and read back the workbook's DI LINK sheet,
 * and Member, Call, Click and Navigate reach private members by reflection. Answer runs an action
 * while a timer answers its message boxes, and Dispose uses it to confirm exit, clear the static
 * DAForms dictionary and delete Root.
 */
using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using MappingType = DX_Import_Free_Format_XLS.BussinessLogic.MappingType;
using DX_Import_Free_Format_XLS.Common;
using GaltaRio.UC.DI_UCExcel;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DX_Import_Free_Format_XLS.Tests
{
    /// <summary>
    /// Lays the tool out as installed in a folder of its own (bin/ with the shipped settings, the
    /// shipped data-admin folder) and makes the workbooks the jobs work on.
    /// </summary>
    public abstract class Fixture : IDisposable
    {
        /// <summary>
        /// Covers private, public, instance and static members, so Member and Call find all of
        /// them.
        /// </summary>
        protected const BindingFlags Flags = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;
        /// <summary>
        /// A new GUID per fixture instance gives every test its own folder.
        /// </summary>
        protected readonly string Root = Path.Combine(Path.GetTempPath(), "t018_" + Guid.NewGuid().ToString("N"));
        protected readonly string Sheets;
        protected readonly string Book;

        protected Fixture()
        {
            string shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data");
            string app = Path.Combine(Root, "exchange");
            // Only the top-level files of the shipped bin folder are copied, while dataadmin is
            // used from the output folder in place.
            Directory.CreateDirectory(Path.Combine(app, "bin"));
            foreach (string file in Directory.GetFiles(Path.Combine(shipped, "bin")))
                File.Copy(file, Path.Combine(app, "bin", Path.GetFileName(file)));
            Utility.Applicationpath = app;
            Utility.ExchangeDefaultTempFolder = app + "/bin/temp/";
            Utility.DILinkSchemaFile = app + "/bin/DIlink.xsd";
            Utility.DAApplicationPath = Path.Combine(shipped, "dataadmin");
            // Preferences load only after the paths above point at the copied bin folder.
            Utility.LoadPrefrences();
            // SourceFiles is static, so without clearing it a test would inherit the previous
            // test's files.
            Utility.SourceFiles.Clear();
            // The program's one status bar goes with the main window that a test disposes.
            Utility.goStatusBar = new ProgressStatus();
            // These flags and paths are static and may still hold values left by an earlier test.
            Utility.IsProcessCompleted = false;
            Utility.TargetDataBasePath = string.Empty;
            Utility.SourceDataBaseName = string.Empty;
            Directory.CreateDirectory(Utility.ExchangeDefaultTempFolder);

            Sheets = Path.Combine(Root, "sheets");
            Directory.CreateDirectory(Sheets);
            Book = Path.Combine(Sheets, "survey.xls");
            HSSFWorkbook book = new HSSFWorkbook();
            ISheet data = book.CreateSheet("Data");
            // Row 0 has a blank corner and the years as text, and the rows below have a country
            // name and two numeric values, e.g. India with 12.5 and 13.0.
            object[][] cells = { new object[] { "", "2005", "2006" }, new object[] { "India", 12.5, 13.0 }, new object[] { "Nepal", 7.0, 8.0 } };
            for (int r = 0; r < cells.Length; r++)
            {
                IRow row = data.CreateRow(r);
                for (int c = 0; c < cells[r].Length; c++)
                {
                    // Doubles become numeric cells and everything else string cells, so the year
                    // headings stay text.
                    if (cells[r][c] is double) row.CreateCell(c).SetCellValue((double)cells[r][c]);
                    else row.CreateCell(c).SetCellValue((string)cells[r][c]);
                }
            }
            book.CreateSheet("Notes");
            // HSSFWorkbook writes the binary .xls format.
            using (FileStream stream = File.Create(Book)) book.Write(stream);
        }

        public virtual void Dispose()
        {
            // Closing the main window asks whether to exit: yes.
            Answer("btnYes", () => { foreach (Form form in OpenForms()) form.Dispose(); Application.DoEvents(); });
            ((System.Collections.IDictionary)typeof(GaltaRio.Lib.DI_LibWizForm.WizFormsCollection).GetField("DAForms", Flags).GetValue(null)).Clear();
            try { Directory.Delete(Root, true); } catch (IOException) { }
        }

        protected static Form[] OpenForms()
        {
            // The forms are copied into an array, so callers can dispose them while looping
            // without changing Application.OpenForms underneath.
            System.Collections.Generic.List<Form> forms = new System.Collections.Generic.List<Form>();
            foreach (Form form in Application.OpenForms) forms.Add(form);
            return forms.ToArray();
        }

        protected static T Open<T>() where T : Form
        {
            // Returns the first visible form of type T, or null when there is none.
            foreach (Form form in OpenForms()) if (form is T && form.Visible) return (T)form;
            return null;
        }

        /// <summary>A link as the linking window stores it.</summary>
        protected static Mapping Link(string time, MappingType timeType, string source, MappingType sourceType)
        {
            // Indicator, unit, subgroup and area are fixed, and only the time period and source,
            // with their types, differ between links.
            Mapping map = new Mapping("Population", "IND-1", "Number", "UNIT-1", "Total", "SG-1", "India", "IND", time, source);
            map.TimeperiodType = timeType;
            map.SourceType = sourceType;
            return map;
        }

        /// <summary>Writes links into the workbook's DI LINK sheet through the part's DataSource.</summary>
        protected void WriteLinks(Mapping defaults, params object[] addressAndLink)
        {
            DataSource links = new DataSource();
            if (defaults != null) links.DefaultCellMap = defaults;
            // Arguments come in pairs of a cell address and its Mapping, e.g. ("B2", m1, "C2", m2)
            // writes two links, and an odd count throws at i + 1.
            for (int i = 0; i < addressAndLink.Length; i += 2)
            {
                DICellMapping cell = new DICellMapping((string)addressAndLink[i], "");
                cell.CellMap = (Mapping)addressAndLink[i + 1];
                links.AddMapping(cell.CellAddress, cell);
            }
            DIExcel excel = new DIExcel(Book);
            // The link table replaces the DI LINK sheet's content, and Save writes the workbook
            // back to Book.
            excel.LoadDataTableIntoSheet(links.GetDILinkDataTable(), "DI LINK");
            excel.Save();
        }

        /// <summary>The DI LINK sheet as saved in the workbook.</summary>
        protected DataTable SavedLinks()
        {
            // The workbook is reopened from disk, so the test sees what was actually saved.
            return new DIExcel(Book).GetDataTableFromSheet("DI LINK");
        }

        protected static DataRow SavedLink(DataTable links, string address)
        {
            // Column1 holds the cell address, and null is returned when no row matches.
            foreach (DataRow row in links.Rows) if (row["Column1"].ToString() == address) return row;
            return null;
        }

        protected static object Member(object target, string name)
        {
            // Each type up the base chain is searched with DeclaredOnly, so private members of
            // base classes are found, and a property wins over a field at the same level.
            for (Type type = target.GetType(); type != null; type = type.BaseType)
            {
                PropertyInfo property = type.GetProperty(name, Flags | BindingFlags.DeclaredOnly);
                if (property != null) return property.GetValue(target, null);
                FieldInfo field = type.GetField(name, Flags | BindingFlags.DeclaredOnly);
                if (field != null) return field.GetValue(target);
            }
            throw new MissingMemberException(target.GetType().Name, name);
        }

        protected static object Call(object target, string method, params object[] args)
        {
            for (Type type = target.GetType(); type != null; type = type.BaseType)
            {
                MethodInfo info = type.GetMethod(method, Flags | BindingFlags.DeclaredOnly);
                if (info != null) return info.Invoke(target, args);
            }
            throw new MissingMethodException(target.GetType().Name, method);
        }

        /// <summary>What a click on the button does.</summary>
        protected static void Click(Button button)
        {
            // Calling the protected OnClick runs the Click handlers without depending on the
            // button being visible or selectable, as PerformClick does.
            Call(button, "OnClick", EventArgs.Empty);
        }

        /// <summary>The wizard's navigation bar button (btnNext, btnFinish, ...) of a step.</summary>
        protected static void Navigate(GaltaRio.Lib.DI_LibWizForm.WizForm step, string button)
        {
            // Reads the step's navigation bar field first, then the named button field inside that
            // bar.
            Click((Button)Member(Member(step, "uc_DI5_NavigationBar1"), button));
        }

        /// <summary>Runs the action and answers the message box that it shows with the named button
        /// (btnYes, btnNo, btnOK), and any box after it; returns the first box's text, or null when
        /// none was shown.</summary>
        protected static string Answer(string button, Action action)
        {
            string text = null;
            // A Windows Forms timer ticks on the UI thread only while messages are pumped, so it
            // answers the boxes that the action's own message loop shows.
            Timer timer = new Timer();
            timer.Interval = 100;
            timer.Tick += delegate
            {
                foreach (Form form in OpenForms())
                {
                    if (form is DI5_MessageBox.frmMessage && form.Visible)
                    {
                        // Only the first box's text is kept, but every later box is still clicked.
                        text = text ?? ((TextBox)Member(form, "txtMessage")).Text;
                        // Throws if the box has no button of that name.
                        Click((Button)form.Controls.Find(button, true)[0]);
                        // At most one box is answered per tick, and a following box waits for the
                        // next tick.
                        return;
                    }
                }
            };
            timer.Start();
            // The timer is stopped and disposed even when the action throws, so it cannot answer
            // boxes for later code.
            try { action(); }
            finally { timer.Stop(); timer.Dispose(); }
            return text;
        }
    }
}

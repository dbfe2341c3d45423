// Stand-in for Microsoft Excel's Application object (Microsoft.Office.Interop.Excel): no Excel runs, workbooks are read and written by NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// The Excel application. VB's CreateObject("Excel.Application") finds this class by its ProgId
    /// (Mono's runtime looks through the program's assemblies for it).
    /// </summary>
    [ProgId("Excel.Application")]
    public class Application
    {
        private readonly Workbooks _workbooks;
        private readonly CommandBars _commandBars = new CommandBars();
        internal Workbook _activeWorkbook;

        public Application()
        {
            _workbooks = new Workbooks(this);
            Caption = "Microsoft Excel";
            DisplayAlerts = true;
            DisplayStatusBar = true;
            DisplayFormulaBar = true;
            ScreenUpdating = true;
            WindowState = XlWindowState.xlNormal;
        }

        /// <summary>Excel saves the workspace (which windows are open) here, not the workbooks; the
        /// stand-in keeps no workspace, so nothing is written.</summary>
        public void Save() { }
        public Workbooks Workbooks { get { return _workbooks; } }
        public Workbook ActiveWorkbook { get { return _activeWorkbook; } }
        public object ActiveSheet { get { return _activeWorkbook == null ? null : _activeWorkbook.ActiveSheet; } }
        public Sheets Worksheets { get { return ActiveBook().Worksheets; } }
        public Sheets Charts { get { return ActiveBook().Charts; } }

        public Range Range(object Cell1, object Cell2 = null)
        {
            return ((Worksheet)ActiveBook().ActiveSheet).Range(Cell1, Cell2);
        }

        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; }
        public bool DisplayStatusBar { get; set; }
        public bool DisplayFormulaBar { get; set; }
        public bool ScreenUpdating { get; set; }
        public string Caption { get; set; }
        public XlWindowState WindowState { get; set; }
        public CommandBars CommandBars { get { return _commandBars; } }

        /// <summary>Ends the application: every open workbook is closed without saving.</summary>
        public void Quit()
        {
            foreach (Workbook book in _workbooks.Snapshot()) book.Close(false);
        }

        private Workbook ActiveBook()
        {
            if (_activeWorkbook == null) throw new COMException("No workbook is open.");
            return _activeWorkbook;
        }
    }

    /// <summary>The name callers use to start the application with New.</summary>
    public class ApplicationClass : Application
    {
    }

    /// <summary>The open workbooks, 1-based.</summary>
    public class Workbooks : IEnumerable
    {
        private readonly Application _application;
        private readonly List<Workbook> _books = new List<Workbook>();
        private int _newBookCount;

        internal Workbooks(Application application) { _application = application; }

        public int Count { get { return _books.Count; } }

        public Workbook this[object Index]
        {
            get
            {
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > _books.Count) throw new COMException("Workbook index " + i + " is out of range.");
                return _books[i - 1];
            }
        }

        /// <summary>A new workbook with three empty sheets, as Excel makes it.</summary>
        public Workbook Add(object Template = null)
        {
            Workbook book = Workbook.Create(_application, "Book" + (++_newBookCount));
            Opened(book);
            return book;
        }

        /// <summary>Reads an .xls or .xlsx file into a new open workbook.</summary>
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null,
            object Password = null, object WriteResPassword = null, object IgnoreReadOnlyRecommended = null,
            object Origin = null, object Delimiter = null, object Editable = null, object Notify = null,
            object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            Workbook book = Workbook.Load(_application, Filename, Workbook.Given(ReadOnly) && Convert.ToBoolean(ReadOnly));
            Opened(book);
            return book;
        }

        public IEnumerator GetEnumerator() { return Snapshot().GetEnumerator(); }

        internal List<Workbook> Snapshot() { return new List<Workbook>(_books); }

        private void Opened(Workbook book)
        {
            _books.Add(book);
            _application._activeWorkbook = book;
        }

        internal void Closed(Workbook book)
        {
            _books.Remove(book);
            if (_application._activeWorkbook == book)
                _application._activeWorkbook = _books.Count > 0 ? _books[_books.Count - 1] : null;
        }
    }
}

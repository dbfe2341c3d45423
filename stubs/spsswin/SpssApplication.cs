// Stands in for the SPSS for Windows automation library (spsswin, ProgId "Spss.Application"): SPSS is not here, so syntax runs nothing and output documents hold no items.
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace spsswin
{
    public interface ISpssApp
    {
        ISpssDocuments Documents { get; }
        bool IsBusy { get; }
        ISpssSyntaxDoc OpenSyntaxDoc(string fileName);
        ISpssOutputDoc OpenOutputDoc(string fileName);
        ISpssOutputDoc GetDesignatedOutputDoc();
        void ExecuteInclude(string fileName, bool bSync);
        void Quit();
    }

    public interface ISpssDocuments
    {
        int OutputDocCount { get; }
        int SyntaxDocCount { get; }
        ISpssOutputDoc GetOutputDoc(int index);
        ISpssSyntaxDoc GetSyntaxDoc(int index);
    }

    public interface ISpssSyntaxDoc
    {
        string GetDocumentPath();
        void Close();
    }

    public interface ISpssOutputDoc
    {
        ISpssItems Items { get; }
        void SaveAs(string fileName);
        void Close();
    }

    public interface ISpssItems
    {
        int Count { get; }
        ISpssItem GetItem(int index);
    }

    public interface ISpssItem
    {
        /// <summary>The kind of output item; 5 is a pivot table.</summary>
        int SPSSType { get; }

        /// <summary>Opens a pivot-table item for reading (an spsspvt.PivotTable).</summary>
        object ActivateTable();
    }

    /// <summary>
    /// The SPSS application as the code drives it: it keeps the syntax and output documents opened
    /// through it. Nothing is computed, so every output document is empty.
    /// </summary>
    [ComVisible(true)]
    [ProgId("Spss.Application")]
    public class SpssApplication : ISpssApp, ISpssDocuments
    {
        private readonly List<SyntaxDoc> moSyntaxDocs = new List<SyntaxDoc>();
        private readonly List<OutputDoc> moOutputDocs = new List<OutputDoc>();

        public ISpssDocuments Documents { get { return this; } }

        public bool IsBusy { get { return false; } }

        public int OutputDocCount { get { return moOutputDocs.Count; } }

        public int SyntaxDocCount { get { return moSyntaxDocs.Count; } }

        public ISpssOutputDoc GetOutputDoc(int index) { return moOutputDocs[index]; }

        public ISpssSyntaxDoc GetSyntaxDoc(int index) { return moSyntaxDocs[index]; }

        public ISpssSyntaxDoc OpenSyntaxDoc(string fileName)
        {
            if (!File.Exists(fileName)) throw new FileNotFoundException("Syntax file not found", fileName);
            var oDoc = new SyntaxDoc(this, Path.GetFullPath(fileName));
            moSyntaxDocs.Add(oDoc);
            return oDoc;
        }

        public ISpssOutputDoc OpenOutputDoc(string fileName)
        {
            if (!File.Exists(fileName)) throw new FileNotFoundException("Output file not found", fileName);
            var oDoc = new OutputDoc(this);
            moOutputDocs.Add(oDoc);
            return oDoc;
        }

        /// <summary>The document that receives the output of the syntax run; opened on first use.</summary>
        public ISpssOutputDoc GetDesignatedOutputDoc()
        {
            if (moOutputDocs.Count == 0) moOutputDocs.Add(new OutputDoc(this));
            return moOutputDocs[moOutputDocs.Count - 1];
        }

        /// <summary>Runs a syntax file; with no SPSS here it only checks that the file is there.</summary>
        public void ExecuteInclude(string fileName, bool bSync)
        {
            if (!File.Exists(fileName)) throw new FileNotFoundException("Syntax file not found", fileName);
        }

        public void Quit()
        {
            moSyntaxDocs.Clear();
            moOutputDocs.Clear();
        }

        private class SyntaxDoc : ISpssSyntaxDoc
        {
            private readonly SpssApplication moApp;
            private readonly string msPath;

            public SyntaxDoc(SpssApplication oApp, string sPath)
            {
                moApp = oApp;
                msPath = sPath;
            }

            public string GetDocumentPath() { return msPath; }

            public void Close() { moApp.moSyntaxDocs.Remove(this); }
        }

        private class OutputDoc : ISpssOutputDoc, ISpssItems
        {
            private readonly SpssApplication moApp;

            public OutputDoc(SpssApplication oApp)
            {
                moApp = oApp;
            }

            public ISpssItems Items { get { return this; } }

            public int Count { get { return 0; } }

            public ISpssItem GetItem(int index)
            {
                throw new System.ArgumentOutOfRangeException("index");
            }

            /// <summary>Writes the (empty) output document, so that it can be copied and opened again.</summary>
            public void SaveAs(string fileName)
            {
                File.WriteAllBytes(fileName, new byte[0]);
            }

            public void Close() { moApp.moOutputDocs.Remove(this); }
        }
    }
}

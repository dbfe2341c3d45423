// Stand-in for Microsoft Word's Application object (Microsoft.Office.Interop.Word): no Word runs; spelling is checked by WeCantSpell.Hunspell with Debian's hunspell dictionaries.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using WeCantSpell.Hunspell;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>The Word application. VB's CreateObject("Word.Application") finds this class by its ProgId.</summary>
    [ProgId("Word.Application")]
    public class Application
    {
        /// <summary>The hunspell dictionary used when no other language is chosen (Debian package hunspell-en-us).</summary>
        public const string DefaultDictionary = "/usr/share/hunspell/en_US.dic";

        private static readonly Dictionary<string, WordList> Loaded = new Dictionary<string, WordList>();
        internal Document _activeDocument;

        public Application()
        {
            Documents = new Documents(this);
            Dialogs = new Dialogs(this);
            Dictionary = DefaultDictionary;
        }

        public Documents Documents { get; private set; }
        public Dialogs Dialogs { get; private set; }
        public Document ActiveDocument { get { return _activeDocument; } }
        public Selection Selection { get { return new Selection(this); } }

        /// <summary>The .dic file that spelling is checked against; the language dialog changes it.</summary>
        public string Dictionary { get; set; }

        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            foreach (Document document in Documents.Snapshot()) document.Close(SaveChanges);
        }

        internal WordList Words
        {
            get
            {
                lock (Loaded)
                {
                    WordList words;
                    if (!Loaded.TryGetValue(Dictionary, out words))
                    {
                        if (!File.Exists(Dictionary)) throw new COMException("The dictionary " + Dictionary + " is not installed.");
                        words = WordList.CreateFromFiles(Dictionary);
                        Loaded[Dictionary] = words;
                    }
                    return words;
                }
            }
        }
    }

    /// <summary>The name callers use to start the application with New.</summary>
    public class ApplicationClass : Application
    {
    }

    /// <summary>The insertion point; typed text goes to the end of the active document.</summary>
    public class Selection
    {
        private readonly Application _application;
        internal Selection(Application application) { _application = application; }

        public void TypeText(string Text)
        {
            if (_application.ActiveDocument == null) throw new COMException("No document is open.");
            _application.ActiveDocument.Text += Text;
        }
    }

    public class Documents : IEnumerable
    {
        private readonly Application _application;
        private readonly List<Document> _documents = new List<Document>();
        internal Documents(Application application) { _application = application; }

        public int Count { get { return _documents.Count; } }

        public Document this[object Index] { get { return _documents[Convert.ToInt32(Index) - 1]; } }

        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            return Opened(new Document(_application, "", null));
        }

        /// <summary>Opens a text or RTF file; an RTF file is read for its text.</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
            object PasswordDocument = null, object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null,
            object WritePasswordTemplate = null, object Format = null, object Encoding = null, object Visible = null)
        {
            string path = Convert.ToString(FileName);
            if (!File.Exists(path)) throw new COMException("'" + path + "' could not be found.");
            return Opened(new Document(_application, Document.ReadText(path), path));
        }

        public IEnumerator GetEnumerator() { return Snapshot().GetEnumerator(); }

        internal List<Document> Snapshot() { return new List<Document>(_documents); }

        private Document Opened(Document document)
        {
            _documents.Add(document);
            _application._activeDocument = document;
            return document;
        }

        internal void Closed(Document document)
        {
            _documents.Remove(document);
            if (_application._activeDocument == document)
                _application._activeDocument = _documents.Count > 0 ? _documents[_documents.Count - 1] : null;
        }
    }
}

// Stand-in for Word's Document, Range and spelling objects (Microsoft.Office.Interop.Word): a document is its text, checked word by word with hunspell.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public interface _Document
    {
        void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null);
    }

    public class Document : _Document
    {
        private readonly Application _application;
        private string _fullName;

        internal Document(Application application, string text, string fullName)
        {
            _application = application;
            Text = text;
            _fullName = fullName;
            ActiveWindow = new Window();
        }

        internal string Text { get; set; }
        public Window ActiveWindow { get; private set; }
        public Range Content { get { return new Range(_application, Text); } }

        /// <summary>Word's words: each word with the spaces after it, and each punctuation mark, 1-based.</summary>
        public Words Words { get { return new Words(_application, Text); } }

        /// <summary>The misspelt words of the document.</summary>
        public ProofreadingErrors SpellingErrors { get { return Content.SpellingErrors; } }

        public void Activate() { _application._activeDocument = this; }

        /// <summary>Writes the text as Unicode text (format 7), other plain text (2 to 5), RTF (6) or HTML (8); by default as the file name's extension says.</summary>
        public void SaveAs(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null, object EmbedTrueTypeFonts = null,
            object SaveNativePictureFormat = null, object SaveFormsData = null, object SaveAsAOCELetter = null)
        {
            string path = FileName == null || FileName is System.Reflection.Missing ? _fullName : Convert.ToString(FileName);
            if (string.IsNullOrEmpty(path)) throw new InvalidOperationException("The document has no file name.");
            string extension = Path.GetExtension(path).ToLowerInvariant();
            int format = FileFormat == null || FileFormat is System.Reflection.Missing
                ? (extension == ".rtf" ? 6 : extension == ".htm" || extension == ".html" ? 8 : 2) : Convert.ToInt32(FileFormat);
            // Format 0, which is a Word document in Word, comes out here as plain text in the
            // default encoding. So does a missing format when the extension is one not checked
            // above, such as .doc or .docx.
            switch (format)
            {
                case 6:
                    using (System.Windows.Forms.RichTextBox box = new System.Windows.Forms.RichTextBox { Text = Text })
                        File.WriteAllText(path, box.Rtf, Encoding.ASCII);
                    break;
                case 8:
                case 10:
                    File.WriteAllText(path, "<html><head><meta charset=\"utf-8\"></head><body>"
                        + string.Join("", Text.Split('\n').Select(line => "<p>" + System.Net.WebUtility.HtmlEncode(line.TrimEnd('\r')) + "</p>"))
                        + "</body></html>", Encoding.UTF8);
                    break;
                case 7:
                    File.WriteAllText(path, Text, Encoding.Unicode);
                    break;
                default:
                    File.WriteAllText(path, Text, Encoding.Default);
                    break;
            }
            _fullName = path;
        }

        /// <summary>Closes the document; SaveChanges True saves it to its file first.</summary>
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            // Only a boolean true saves here. Word also takes WdSaveOptions numbers, and -1
            // (wdSaveChanges) passed as a number closes without saving in this stub.
            if (SaveChanges is bool && (bool)SaveChanges && !string.IsNullOrEmpty(_fullName)) SaveAs();
            _application.Documents.Closed(this);
        }

        internal static string ReadText(string path)
        {
            string content = File.ReadAllText(path);
            if (!content.StartsWith(@"{\rtf", StringComparison.Ordinal)) return content;
            using (System.Windows.Forms.RichTextBox box = new System.Windows.Forms.RichTextBox())
            {
                box.Rtf = content;
                return box.Text;
            }
        }
    }

    public class Window
    {
        public bool Visible { get; set; }
    }

    public class Words
    {
        private static readonly Regex Token = new Regex(@"\w+(?:['’]\w+)*\s*|[^\w\s]\s*|\s+");
        private readonly Application _application;
        private readonly List<string> _tokens;

        internal Words(Application application, string text)
        {
            _application = application;
            _tokens = Token.Matches(text ?? "").Cast<Match>().Select(m => m.Value).ToList();
        }

        public int Count { get { return _tokens.Count; } }

        /// <summary>
        /// Each range holds a copy of the token's text and is not tied to the document. Setting its
        /// Text leaves the document unchanged, unlike Word, where it replaces those words.
        /// </summary>
        public Range this[int Index] { get { return new Range(_application, _tokens[Index - 1]); } }

    }

    /// <summary>A stretch of text.</summary>
    public class Range
    {
        private readonly Application _application;
        internal Range(Application application, string text) { _application = application; Text = text; }

        public string Text { get; set; }

        /// <summary>
        /// The misspelt words in the text. As in Word's default options, words in capitals and words with
        /// digits are not checked.
        /// </summary>
        public ProofreadingErrors SpellingErrors
        {
            get
            {
                List<Range> errors = new List<Range>();
                foreach (Match word in Regex.Matches(Text ?? "", @"\w+(?:['’]\w+)*"))
                {
                    string w = word.Value;
                    if (w.Any(char.IsDigit) || w == w.ToUpperInvariant() || w.Contains("_")) continue;
                    if (!_application.Words.Check(w)) errors.Add(new Range(_application, w));
                }
                return new ProofreadingErrors(errors);
            }
        }

        /// <summary>Hunspell's suggestions for the word in this range.</summary>
        public SpellingSuggestions GetSpellingSuggestions(object CustomDictionary = null, object IgnoreUppercase = null,
            object MainDictionary = null, object SuggestionMode = null)
        {
            // All four arguments are ignored here, whereas Word uses them to choose dictionaries
            // and whether to skip words in capitals.
            string word = (Text ?? "").Trim();
            return new SpellingSuggestions(word.Length == 0 || _application.Words.Check(word)
                ? new List<string>() : _application.Words.Suggest(word).ToList());
        }
    }

    public class ProofreadingErrors
    {
        private readonly List<Range> _errors;
        internal ProofreadingErrors(List<Range> errors) { _errors = errors; }
        public int Count { get { return _errors.Count; } }
        public Range this[int Index] { get { return _errors[Index - 1]; } }
    }

    public class SpellingSuggestions
    {
        private readonly List<string> _names;
        internal SpellingSuggestions(List<string> names) { _names = names; }
        public int Count { get { return _names.Count; } }
        public SpellingSuggestion this[int Index] { get { return new SpellingSuggestion(_names[Index - 1]); } }
    }

    public class SpellingSuggestion
    {
        internal SpellingSuggestion(string name) { Name = name; }
        public string Name { get; private set; }
    }
}

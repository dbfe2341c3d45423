// Stand-in for Word's built-in dialogs (Microsoft.Office.Interop.Word): only the language dialog, which picks the hunspell dictionary.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Word
{
    public enum WdWordDialog { wdDialogToolsLanguage = 188 }

    public class Dialogs
    {
        private readonly Application _application;
        internal Dialogs(Application application) { _application = application; }

        public Dialog this[WdWordDialog Index] { get { return new Dialog(_application, Index); } }
    }

    public class Dialog
    {
        private readonly Application _application;

        /// <summary>
        /// The dialog type is ignored, so every index shows this language list, while Word shows
        /// the dialog the index names.
        /// </summary>
        internal Dialog(Application application, WdWordDialog type)
        {
            _application = application;
        }

        /// <summary>Lists the installed hunspell dictionaries; returns -1 when OK is pressed, 0 when cancelled.</summary>
        public int Show(object TimeOut = null)
        {
            string folder = Path.GetDirectoryName(Application.DefaultDictionary);
            string[] languages = Directory.Exists(folder)
                ? Directory.GetFiles(folder, "*.dic").Select(Path.GetFileNameWithoutExtension).OrderBy(n => n).ToArray() : new string[0];
            using (Form form = new Form { Text = "Language", FormBorderStyle = FormBorderStyle.FixedDialog, ClientSize = new System.Drawing.Size(260, 240), StartPosition = FormStartPosition.CenterScreen })
            using (ListBox list = new ListBox { Left = 10, Top = 10, Width = 240, Height = 180 })
            using (Button ok = new Button { Text = "OK", Left = 94, Top = 200, DialogResult = DialogResult.OK })
            using (Button cancel = new Button { Text = "Cancel", Left = 175, Top = 200, DialogResult = DialogResult.Cancel })
            {
                list.Items.AddRange(languages);
                list.SelectedItem = Path.GetFileNameWithoutExtension(_application.Dictionary);
                form.Controls.AddRange(new Control[] { list, ok, cancel });
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                if (form.ShowDialog() != DialogResult.OK) return 0;
                if (list.SelectedItem != null) _application.Dictionary = Path.Combine(folder, list.SelectedItem + ".dic");
                return -1;
            }
        }

        /// <summary>
        /// Empty in this stub, while Word's Update refreshes the values the dialog shows.
        /// </summary>
        public void Update() { }
    }
}

using System;
using System.IO;
using System.Text;
using AxMSMask;
using SteepValley.Windows.Forms.ThemedControls;
using TXTextControl;
using Xunit;

namespace stubs.Controls.Tests
{
    public class XPTaskBoxTests
    {
        /// <summary>frmMain collapses every box at load and stacks the next box under each one from the Collapsed/Expanded handler.</summary>
        [Fact]
        public void CollapsingShrinksToTheHeaderAndExpandingGivesTheHeightBack()
        {
            var oBox = new XPTaskBox { Padding = new System.Windows.Forms.Padding(4, 44, 4, 4), Height = 120 };
            var oEvents = new StringBuilder();
            oBox.Collapsed += (s, e) => oEvents.Append("C" + oBox.Height + " ");
            oBox.Expanded += (s, e) => oEvents.Append("E" + oBox.Height + " ");

            oBox.IsExpanded = false;
            oBox.IsExpanded = false;
            oBox.IsExpanded = true;

            Assert.Equal("C38 E120 ", oEvents.ToString());
        }
    }

    public class TextControlTests
    {
        private const string Rtf = @"{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0\fs20 Topic intro\par Second line\par}";

        /// <summary>The assistant loads a topic's RTF from the database and frmContent saves the book.</summary>
        [Fact]
        public void LoadedRtfIsSavedAndLoadsBack()
        {
            var oText = new TextControl();
            oText.Selection.Load(Rtf, StringStreamType.RichTextFormat);
            string sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".rtf");

            oText.Save(sFile, StreamType.RichTextFormat);
            var oBack = new TextControl();
            oBack.Selection.Load(sFile, StreamType.RichTextFormat);
            File.Delete(sFile);

            Assert.Contains("Topic intro", oBack.Text);
            Assert.Contains("Second line", oBack.Text);
        }

        [Fact]
        public void SavedPdfIsAPdfFile()
        {
            var oText = new TextControl { Text = "Contents\nTopic 1" };
            string sFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".pdf");

            oText.Save(sFile, StreamType.AdobePDF);
            byte[] oBytes = File.ReadAllBytes(sFile);
            File.Delete(sFile);

            Assert.Equal("%PDF", Encoding.ASCII.GetString(oBytes, 0, 4));
        }

        [Fact]
        public void TableCellsFillTheirLinesInOrder()
        {
            var oText = new TextControl();
            oText.Tables.Add(2, 2, 13);
            Assert.False(oText.Tables.Add(2, 2, 13));
            string[] sValues = { "Topic A", "1", "Topic B", "4" };
            int i = 0;
            foreach (TableCell oCell in oText.Tables.GetItem(13).Cells) oCell.Text = sValues[i++];

            Assert.Equal("Topic A\t1\nTopic B\t4\n", oText.Text.Replace("\r\n", "\n"));
        }
    }

    public class AxMaskEdBoxTests
    {
        /// <summary>The add-date dialogs treat a "_" left in defaultText as an unfinished entry.</summary>
        [Fact]
        public void UnfilledPlacesShowThePromptAndLiteralsStay()
        {
            var oBox = new AxMaskEdBox { Mask = "####.##-####.##" };
            oBox.defaultText = "2001.01";

            Assert.Equal("2001.01-____.__", oBox.defaultText);
            Assert.Equal(oBox.defaultText, oBox.FormattedText);
        }
    }
}

/*
 * Checks rules of the linking logic outside the wizard: how DataSource lays out the DI link table
 * and splits cell addresses, how the Source dialog refuses an incomplete source, and how
 * LinkingWindow decides whether unticking a box clears a default. The window tests give it a
 * default mapping and a cell mapping, attach an empty MappedValues handler, show it and press OK,
 * then read the result from the defaults object itself.
 */
using System;
using System.Data;
using System.Windows.Forms;
using DX_Import_Free_Format_XLS.BussinessLogic;
using DX_Import_Free_Format_XLS.Forms;
using Xunit;
using MappingType = DX_Import_Free_Format_XLS.BussinessLogic.MappingType;

namespace DX_Import_Free_Format_XLS.Tests
{
    public class RuleTests : Fixture
    {
        [Fact]
        public void TheDILinkTableHasTheLinksThenPaddingAndTheDefaultsInFixedRows()
        {
            DataSource links = new DataSource();
            DICellMapping cell = new DICellMapping("$B$2", "");
            cell.CellMap = Link("B1", MappingType.Reference, "WHO_Survey_2005", MappingType.Multiple);
            // One link sits under $B$2 with its time as a reference to B1, and the defaults get a
            // value time and a reference source.
            links.AddMapping(cell.CellAddress, cell);
            links.DefaultCellMap.Timeperiod = "2005";
            links.DefaultCellMap.Source = "C1";
            links.DefaultCellMap.SourceType = MappingType.Reference;

            DataTable table = links.GetDILinkDataTable();

            // The one link row, the padding rows and the fixed default rows make seven in all. Row
            // 1 is padding, hence its null Column1.
            Assert.Equal(7, table.Rows.Count);
            Assert.Equal(DBNull.Value, table.Rows[1]["Column1"]);
            // The link's reference time is stored as type 1.
            Assert.Equal("1", table.Rows[0]["TimeType"]);
            // The time default row holds its label, the value 2005 and type 0 for a value, while
            // the source default, a reference, gets type 1.
            Assert.Equal(new object[] { "Time", "2005", "0" }, new[] { table.Rows[DILinkDefaultValuesRows.TimeRow]["Default Values"], table.Rows[DILinkDefaultValuesRows.TimeRow]["Column3"], table.Rows[DILinkDefaultValuesRows.TimeRow]["Column4"] });
            Assert.Equal("1", table.Rows[DILinkDefaultValuesRows.SourceRow]["Column4"]);
            // The referenced address B1 is also collected into the time periods.
            Assert.Contains("B1", links.TimePeriods.Items(0).Timeperiod);
        }

        [Fact]
        public void CellAddressesAreSplitForOneAndTwoLetterColumns()
        {
            // Two-letter columns split cleanly: $AB$12 gives AB and 12.
            Assert.Equal("AB", DataSource.GetAlphaPart("$AB$12"));
            Assert.Equal("12", DataSource.GetNumericPart("$AB$12"));
            Assert.Equal("C5", DataSource.GetDynamicCellAddress("$C$5"));
            Assert.Equal("$C$5", DataSource.GetStaticCellAddress("C5"));
            // $C5, which is fixed in the column only, is not treated as dynamic.
            Assert.False(DataSource.IsAddressDynamic("$C5"));
        }

        [Fact]
        public void AnIncompleteSourceIsRefusedAndTheDialogStaysOpen()
        {
            Source source = new Source();
            string chosen = null;
            source.SelectedSource += (s, t) => chosen = s;
            source.Show();
            source.Publisher = "WHO";
            // The empty title makes the source incomplete.
            source.Title = "";
            source.Year = "2005";

            // Answer presses OK on the message box raised by the dialog's OK and hands back its
            // text.
            string asked = Answer("btnOK", () => Click(source.btnOK));

            Assert.Equal("Select a source.", asked);
            // No source is raised, and the dialog stays open for correction.
            Assert.Null(chosen);
            Assert.True(source.Visible);
        }

        [Fact]
        public void UntickingADefaultClearsItOnlyWhenItWasThisCellsValue()
        {
            LinkingWindow window = new LinkingWindow();
            Mapping defaults = Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple);
            DICellMapping cell = new DICellMapping("$B$2", "");
            cell.CellMap = Link("2005", MappingType.Value, "UN_Census_2006", MappingType.Multiple);
            window.MappedValues += (d, c) => { };
            window.DefaultCellMap = defaults;
            window.CurrentCellMapping = cell;
            window.Show();

            // The time box is ticked because the cell's time equals the default 2005. The source
            // box is not ticked because the cell's source differs from the default.
            Assert.True(((CheckBox)Member(window, "ckboxTime")).Checked);
            Assert.False(((CheckBox)Member(window, "ckboxSource")).Checked);
            ((CheckBox)Member(window, "ckboxTime")).Checked = false;
            Click((Button)Member(window, "btnOK"));

            // Unticking time clears the default time, which matched this cell. The source default,
            // which never belonged to this cell, stays.
            Assert.Equal("", defaults.Timeperiod);
            Assert.Equal("WHO_Survey_2005", defaults.Source);
        }

        [Fact]
        public void ADefaultAreaSetByAnotherCellStaysWhenThisCellHasItsOwnArea()
        {
            LinkingWindow window = new LinkingWindow();
            Mapping defaults = Link("2005", MappingType.Value, "WHO_Survey_2005", MappingType.Multiple);
            DICellMapping cell = new DICellMapping("$B$3", "");
            // The cell has its own area, Nepal, unlike the default India.
            cell.CellMap = new Mapping("Population", "IND-1", "Number", "UNIT-1", "Total", "SG-1", "Nepal", "NPL", "2005", "WHO_Survey_2005");
            window.MappedValues += (d, c) => { };
            window.DefaultCellMap = defaults;
            window.CurrentCellMapping = cell;
            window.Show();

            Assert.False(((CheckBox)Member(window, "ckboxArea")).Checked);
            Click((Button)Member(window, "btnOK"));

            // OK with the area box unticked leaves the default area, set by another cell, in
            // place.
            Assert.Equal("India", defaults.Area);
            Assert.Equal("IND", defaults.AreaID);
        }
    }
}

/*
 * Holds the pieces used to tie a worksheet cell to its database mapping: fixed area column names,
 * and a small class that pairs a cell address and its text value with a Mapping that starts out
 * blank.
 */
using GaltaRio.UC.DI_UCExcel;
using DX_Import_Free_Format_XLS.ExceptionHandler;


namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class DatabaseColumns
    {
        public const string AreaName = "Area_Name";
        public const string AreaID = "Area_Id";
    }


    public class DICellMapping
    {
        Mapping _CellMap;
        string _CellAddress;
        string _CellValue;

        private DICellMapping()
        {
        }

        public Mapping CellMap
        {
            get { return _CellMap; }
            set { _CellMap = value; }
        }

        public string CellAddress
        {
            get { return _CellAddress; }
            set { _CellAddress = value; }
        }

        public string CellValue
        {
            get { return _CellValue; }
            set { _CellValue = value; }
        }

        public DICellMapping(string cellAddress, string cellValue)
        {
            CellAddress = cellAddress;
            CellValue = cellValue;
            // The Mapping is created from ten empty strings, so a new cell mapping never carries a
            // null map.
            CellMap = new Mapping("", "", "", "", "", "", "", "", "", "");
        }
    }
}

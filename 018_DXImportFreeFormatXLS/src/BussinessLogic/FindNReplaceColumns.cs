/*
 * Names ten column keys, "FR1" to "FR10", as public static string fields; because they are fields
 * rather than constants, any assignment changes the key for every reader.
 */
namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class FindNReplaceColumns
    {
        public FindNReplaceColumns() { }

        public static string Column1 = "FR1";

        public static string ElementName = "FR2";

        public static string Find = "FR3";

        public static string Replace = "FR4";

        public static string ShowForms = "FR5";

        public static string AllFiles = "FR6";

        public static string AllCells = "FR7";

        public static string CurrentRow = "FR8";

        public static string CurrentColumn = "FR9";

        public static string SelectedCells = "FR10";
    }
}

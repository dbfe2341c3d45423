// Stand-in for the Excel object model's enumerations (Microsoft.Office.Interop.Excel), with Excel's own values.
namespace Microsoft.Office.Interop.Excel
{
    public enum XlSearchDirection { xlNext = 1, xlPrevious = 2 }
    public enum XlSearchOrder { xlByRows = 1, xlByColumns = 2 }
    public enum XlSortOrder { xlAscending = 1, xlDescending = 2 }
    public enum XlYesNoGuess { xlGuess = 0, xlYes = 1, xlNo = 2 }
    public enum XlSortOrientation { xlSortColumns = 1, xlSortRows = 2, xlTopToBottom = 1, xlLeftToRight = 2 }
    public enum XlSortDataOption { xlSortNormal = 0, xlSortTextAsNumbers = 1 }
    public enum XlBorderWeight { xlHairline = 1, xlThin = 2, xlMedium = -4138, xlThick = 4 }
    public enum XlLineStyle { xlContinuous = 1, xlDash = -4115, xlDot = -4118, xlDouble = -4119, xlLineStyleNone = -4142 }
    public enum XlBordersIndex { xlDiagonalDown = 5, xlDiagonalUp = 6, xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9, xlEdgeRight = 10, xlInsideVertical = 11, xlInsideHorizontal = 12 }
    public enum XlPattern { xlPatternSolid = 1, xlPatternAutomatic = -4105, xlPatternNone = -4142 }
    public enum XlColorIndex { xlColorIndexAutomatic = -4105, xlColorIndexNone = -4142 }
    public enum XlSaveAsAccessMode { xlNoChange = 1, xlShared = 2, xlExclusive = 3 }
    public enum XlWindowState { xlMaximized = -4137, xlMinimized = -4140, xlNormal = -4143 }
    /// <summary>
    /// Only four of Excel's file formats are listed here. Excel's XlFileFormat has many more, such
    /// as its CSV and text formats.
    /// </summary>
    public enum XlFileFormat { xlWorkbookNormal = -4143, xlWebArchive = 45, xlOpenXMLWorkbook = 51, xlExcel8 = 56 }
    public enum XlCopyPictureFormat { xlBitmap = 2, xlPicture = -4147 }
    public enum XlLookAt { xlWhole = 1, xlPart = 2 }
}

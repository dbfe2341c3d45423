/*
 * Declares the dual COM interface that moves a pivot table's dimensions between rows, columns and
 * layers, and gives access to individual dimensions and bookmarks by short index. An instance
 * comes from ISpssPivotTable.PivotManager. Member order fixes the vtable layout.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace spsspvt
{
    [ComImport()]
    [GuidAttribute("F3C33940-576D-11CF-8867-0020AFEE30B1")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface ISpssPivotMgr
    {
        [DispId(1)]
        void MoveLayersToColumns();

        [DispId(2)]
        void MoveLayersToRows();

        [DispId(3)]
        void TransposeRowsWithColumns();

        [DispId(10)]
        void GotoBookmark([MarshalAs(UnmanagedType.BStr)] string bookmark);

        /// <summary>
        /// Only column dimensions use the single allowed indexer, named ColumnDimension in
        /// metadata. Layer and row dimensions are reached through get_ methods with the same short
        /// index type.
        /// </summary>
        [IndexerName("ColumnDimension")]
        [DispId(4)]
        ISpssDimension this[short index] { [DispId(4)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssDimension get_LayerDimension(short index);

        [DispId(6)]
        short NumColumnDimensions { [DispId(6)] get; }

        [DispId(7)]
        short NumLayerDimensions { [DispId(7)] get; }

        [DispId(8)]
        short NumRowDimensions { [DispId(8)] get; }

        [DispId(9)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssDimension get_RowDimension(short index);

        /// <summary>
        /// Bookmarks are read by short index through get_bookmark, while GotoBookmark takes a
        /// bookmark as a BSTR string.
        /// </summary>
        [DispId(11)]
        short NumBookMarks { [DispId(11)] get; }

        [DispId(12)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_bookmark(short index);
    }

}

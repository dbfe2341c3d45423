/*
 * Declares the hidden dual COM interface for a whole pivot table. It shows, hides and selects the
 * title, caption, footnotes and body, applies numeric formats, builds charts, and stores control
 * data. It also returns the sub-interfaces for data cells, row, column and layer labels, footnotes
 * and the pivot manager, so finer-grained work goes through those objects. As with the other
 * interfaces, declaration order fixes the vtable slots.
 */
using System.Runtime.InteropServices;
using TelnoTec;
namespace spsspvt
{
    [ComImport()]
    [GuidAttribute("B351E704-B5B8-11CD-9FFA-08002B368EE7")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface ISpssPivotTable
    {
        [DispId(1)]
        void Autofit();

        [DispId(2)]
        void ClearSelection();

        /// <summary>
        /// fileName and indString marshal as VARIANTs, so any object convertible to a VARIANT is
        /// accepted. bDumpGui crosses as VARIANT_BOOL.
        /// </summary>
        [DispId(3)]
        void DumpTable(
            [MarshalAs(UnmanagedType.Struct)] object fileName,
            [MarshalAs(UnmanagedType.Struct)] object indString,
            bool bDumpGui);

        [DispId(4)]
        void Int4();

        [DispId(5)]
        void HideCaption();

        [DispId(6)]
        void HideFootnote();

        [DispId(7)]
        void Int1();

        [DispId(8)]
        void HideTitle();

        [DispId(9)]
        void InsertFootnote([MarshalAs(UnmanagedType.BStr)] string text);

        [DispId(10)]
        void SelectAllFootnotes();

        [DispId(11)]
        void SelectCaption();

        [DispId(12)]
        void SelectCorner();

        [DispId(13)]
        void SelectTable();

        [DispId(14)]
        void SelectTableBody();

        [DispId(15)]
        void SelectTitle();

        [DispId(16)]
        void ShowAll();

        [DispId(17)]
        void ShowAllFootnotes();

        [DispId(18)]
        void Int2();

        [DispId(19)]
        void Int3();

        [DispId(20)]
        void ShowCaption();

        [DispId(21)]
        void ShowFootnote();

        [DispId(22)]
        void Int5([MarshalAs(UnmanagedType.BStr)] string text);

        [DispId(23)]
        void ShowTitle();

        [DispId(24)]
        void ShowWindow(bool bShow);

        /// <summary>
        /// ComAliasName records the type library alias of the first enum parameter. Both enums pass
        /// to COM as their underlying integer values.
        /// </summary>
        [DispId(68)]
        void CreateChart(
            [ComAliasName("TelnoTec.SpssIGraphElementType")]
            SpssIGraphElementType enGraphType,
            SpssGraphTypeInfo enGraphSubType,
            bool bSelCellsOnly);

        /// <summary>
        /// The setter's In attribute sends the BSTR into the COM object only, with nothing copied
        /// back.
        /// </summary>
        [DispId(27)]
        string TitleText { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(38)]
        void NumericFormat([MarshalAs(UnmanagedType.BStr)] string format, int numDecimals);

        /// <summary>
        /// Each accessor in this group returns a COM interface pointer, which
        /// UnmanagedType.Interface wraps in a runtime callable wrapper of the declared interface
        /// type.
        /// </summary>
        [DispId(49)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssDataCells DataCellArray();

        [DispId(50)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssLabels RowLabelArray();

        [DispId(51)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssLabels ColumnLabelArray();

        [DispId(52)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssLayerLabels LayerLabelArray();

        [DispId(53)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssPivotMgr PivotManager();

        [DispId(54)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssFootnotes FootnotesArray();

        [DispId(55)]
        void Group();

        [DispId(56)]
        void Ungroup();

        /// <summary>
        /// UnmanagedType.IUnknown passes pData as a plain IUnknown pointer, so any COM-visible
        /// object can be supplied.
        /// </summary>
        [DispId(59)]
        void SetItemData([MarshalAs(UnmanagedType.IUnknown)] object pData);

        [DispId(61)]
        void WriteControlData([MarshalAs(UnmanagedType.BStr)] string text);

        [DispId(62)]
        void ReadControlData([MarshalAs(UnmanagedType.BStr)] string text);

        /// <summary>
        /// DataFile is split into get_ and set_ methods under DispId 63. The setter takes the
        /// string by reference with In, so COM receives a BSTR pointer and any change it makes is
        /// not copied back.
        /// </summary>
        [DispId(63)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_DataFile();
        [DispId(63)]
        void set_DataFile([In] [MarshalAs(UnmanagedType.BStr)] ref string retval);

        /// <summary>
        /// The three dimension arguments are VARIANTs, and the VARIANT_BOOL result is converted to
        /// a managed bool.
        /// </summary>
        [DispId(66)]
        bool InsertCategories(
            [MarshalAs(UnmanagedType.Struct)] object rowDims,
            [MarshalAs(UnmanagedType.Struct)] object colDims,
            [MarshalAs(UnmanagedType.Struct)] object layerDims);
    }

}

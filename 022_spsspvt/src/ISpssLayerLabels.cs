/*
 * Declares a COM interface for reading and writing the formatting, footnotes and cell values of a
 * pivot table's layer labels, with each call addressed by a dimension index. An instance is
 * obtained from ISpssPivotTable.LayerLabelArray. No InterfaceType attribute is given, so the
 * runtime treats the interface as dual. Early-bound calls therefore map to vtable slots in
 * declaration order, and late-bound calls use the DispId values. Inserting or reordering members
 * shifts every later slot.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace spsspvt
{
    [ComImport()]
    [GuidAttribute("7A1D2E42-5281-11CF-8867-0020AFEE30B1")]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface ISpssLayerLabels
    {
        [DispId(1)]
        void HideFootnotesAt(int dimIndex);

        /// <summary>
        /// The new footnote text crosses as a BSTR, and the COM object's int result is returned
        /// unchanged.
        /// </summary>
        [DispId(4)]
        int InsertNewFootnoteAt(int dimIndex, [MarshalAs(UnmanagedType.BStr)] string newText);

        [DispId(5)]
        void InsertSharedFootnoteAt(int dimIndex, int footnoteIndex);

        [DispId(7)]
        void SelectLabelAt(int dimIndex);

        [DispId(8)]
        void SelectReferredFootnotesAt(int dimIndex);

        [DispId(9)]
        void ShowFootnotesAt(int dimIndex);

        /// <summary>
        /// C# allows one indexer per interface, so only BackgroundColorAt is exposed as one.
        /// IndexerName gives it that name in metadata, and both accessors carry DispId 13 so late
        /// binding sees a single indexed property.
        /// </summary>
        [IndexerName("BackgroundColorAt")]
        [DispId(13)]
        int this[int dimIndex] { [DispId(13)] get; [DispId(13)] set; }

        /// <summary>
        /// The other indexed properties can't also be C# indexers, so each one is split into
        /// explicit get_ and set_ methods that share one DispId. The setter's retval parameter is
        /// the value written, e.g. set_BottomMarginAt(0, 5) sends 5 for dimension index 0.
        /// </summary>
        [DispId(14)]
        int get_BottomMarginAt(int dimIndex);
        [DispId(14)]
        void set_BottomMarginAt(int dimIndex, int retval);

        [DispId(15)]
        int get_ForegroundColorAt(int dimIndex);
        [DispId(15)]
        void set_ForegroundColorAt(int dimIndex, int retval);

        [DispId(16)]
        SpssHAlignTypes get_HAlignAt(int dimIndex);
        [DispId(16)]
        void set_HAlignAt(int dimIndex, SpssHAlignTypes retval);

        [DispId(17)]
        int get_LeftMarginAt(int dimIndex);
        [DispId(17)]
        void set_LeftMarginAt(int dimIndex, int retval);

        [DispId(18)]
        int get_RightMarginAt(int dimIndex);
        [DispId(18)]
        void set_RightMarginAt(int dimIndex, int retval);

        [DispId(19)]
        int get_ShadingAt(int dimIndex);
        [DispId(19)]
        void set_ShadingAt(int dimIndex, int retval);

        [DispId(20)]
        int get_TextColorAt(int dimIndex);
        [DispId(20)]
        void set_TextColorAt(int dimIndex, int retval);

        /// <summary>
        /// UnmanagedType.BStr converts between the COM BSTR and a managed string in both the getter
        /// and the setter.
        /// </summary>
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TextFontAt(int dimIndex);
        [DispId(21)]
        void set_TextFontAt(int dimIndex,
                    [MarshalAs(UnmanagedType.BStr)] string retval);

        [DispId(22)]
        int get_TextSizeAt(int dimIndex);
        [DispId(22)]
        void set_TextSizeAt(int dimIndex, int retval);

        /// <summary>
        /// In COM interface methods bool marshals as VARIANT_BOOL by default, which applies to this
        /// pair and to the underline pair.
        /// </summary>
        [DispId(23)]
        bool get_TextHiddenAt(int dimIndex);
        [DispId(23)]
        void set_TextHiddenAt(int dimIndex, bool retval);

        [DispId(24)]
        bool get_TextUnderlinedAt(int dimIndex);
        [DispId(24)]
        void set_TextUnderlinedAt(int dimIndex, bool retval);

        [DispId(25)]
        SpssTextStyleTypes get_TextStyleAt(int dimIndex);
        [DispId(25)]
        void set_TextStyleAt(int dimIndex, SpssTextStyleTypes retval);

        [DispId(26)]
        int get_TopMarginAt(int dimIndex);
        [DispId(26)]
        void set_TopMarginAt(int dimIndex, int retval);

        [DispId(27)]
        SpssVAlignTypes get_VAlignAt(int dimIndex);
        [DispId(27)]
        void set_VAlignAt(int dimIndex, SpssVAlignTypes retval);

        /// <summary>
        /// UnmanagedType.Struct passes the value as a VARIANT, so the managed object can carry any
        /// variant-compatible type. Unlike the other members, it takes a second index, col, besides
        /// dimIndex.
        /// </summary>
        [DispId(28)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ValueAt(int dimIndex, int col);
        [DispId(28)]
        void set_ValueAt(int dimIndex, int col,
                         [MarshalAs(UnmanagedType.Struct)] object  retval);

        /// <summary>
        /// These counts are read-only: they have only a getter, bound to DispIds 29 and 30.
        /// </summary>
        [DispId(29)]
        int NumLabelsWide { [DispId(29)] get; }

        [DispId(30)]
        int NumDimensions { [DispId(30)] get; }
    }
}

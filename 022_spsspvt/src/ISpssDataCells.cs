/*
 * Declares the managed view of a COM interface for reading and changing per-cell formatting,
 * footnotes and values in a grid addressed by row and column. The runtime turns each call into a
 * call on the underlying COM object, and nothing here holds state, so every value is read from or
 * written to that object. Each cell attribute is a get/set pair sharing one DispId, so late-bound
 * callers see it as a single property. NumRows and NumColumns give the grid extent that callers
 * use to bound the row and col arguments.
 */
namespace spsspvt {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport makes the runtime query the COM object for an interface with exactly this Guid, so
    /// changing it makes the cast from the COM object fail.
    /// </summary>
    [Guid("49806483-5026-11CF-8865-0020AFEE30B1")]
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    public interface ISpssDataCells : ISpssDataCellValues, ISpssDataCellFormats {

        /// <summary>
        /// The result is marshaled as a COM interface pointer and handed back as a runtime-wrapped
        /// ISpssFootnotes, so its members are again calls into the COM object.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ISpssFootnotes GetReferredFootnotesAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        /// <summary>
        /// Takes the same row and col pair as ShowFootnotesAt; the two calls are inverse operations
        /// on one cell.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void HideFootnotesAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        /// <summary>
        /// The new text crosses as a BSTR, and a null string marshals as a null BSTR rather than an
        /// empty one.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int InsertNewFootnoteAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.BStr)] string newText);

        /// <summary>
        /// footnoteIndex is a 32-bit int, the same width as the result of InsertNewFootnoteAt, so
        /// that result can be passed here without conversion.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InsertSharedFootnoteAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int footnoteIndex);

        /// <summary>
        /// Takes only a column and a size in points, with no row argument, so the change applies
        /// per column rather than per cell.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReSizeColumn([In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int points);

        /// <summary>
        /// Unlike the attribute pairs below, this call and SelectReferredFootnotesAt return
        /// nothing, so the selection cannot be read back through this interface.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectCellAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectReferredFootnotesAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowFootnotesAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        /// <summary>
        /// A C# interface can hold only one indexer with a given (int, int) signature, so only this
        /// attribute is exposed as an indexer. IndexerName gives it the metadata name
        /// BackgroundColorAt, which other .NET languages see, and the getter and setter both carry
        /// DispId 9, so they resolve to the same COM property.
        /// </summary>
        [IndexerName("BackgroundColorAt")]
        [DispId(9)]
        int this[[In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col] {
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // The In attribute here applies to the implicit value parameter of the setter.
            [DispId(9)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Every other cell attribute has the same (row, col) signature and so cannot be a second
        /// indexer. SpecialName with get_ and set_ names models each of them as an explicit pair of
        /// methods that share one DispId, here 10.
        /// </summary>
        [SpecialName()]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_BottomMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        /// <summary>
        /// The new value comes last, after row and col, which is the position COM property puts use
        /// for the assigned value.
        /// </summary>
        [SpecialName()]
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_BottomMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int newMargin);

        /// <summary>
        /// Colors travel as plain 32-bit ints with no conversion here, so the value read back is
        /// the same number that was set by set_ForegroundColorAt or set_TextColorAt.
        /// </summary>
        [SpecialName()]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_ForegroundColorAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ForegroundColorAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int rgb);

        /// <summary>
        /// Marshaling the enum as I4 sends it as a bare 32-bit integer, so the numeric values of
        /// SpssHAlignTypes must match the COM enumeration exactly.
        /// </summary>
        [SpecialName()]
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        SpssHAlignTypes get_HAlignAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_HAlignAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] SpssHAlignTypes type);

        [SpecialName()]
        [DispId(13)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_HDecDigitsAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_HDecDigitsAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int digits);

        [SpecialName()]
        [DispId(14)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_LeftMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_LeftMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int newMargin);

        /// <summary>
        /// The format is carried as a BSTR string in both directions, and no parsing or checking
        /// takes place on the managed side.
        /// </summary>
        [SpecialName()]
        [DispId(15)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string get_NumericFormatAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_NumericFormatAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.BStr)] string format);

        [SpecialName()]
        [DispId(16)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_RightMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_RightMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int margin);

        [SpecialName()]
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_ShadingAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ShadingAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int Shading);

        [SpecialName()]
        [DispId(18)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_TextColorAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextColorAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int rgb);

        [SpecialName()]
        [DispId(19)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string get_TextFontAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextFontAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.BStr)] string fontName);

        [SpecialName()]
        [DispId(20)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_TextSizeAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextSizeAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int points);

        /// <summary>
        /// VariantBool maps the COM VARIANT_BOOL, where true is -1, onto a .NET bool in both
        /// directions.
        /// </summary>
        [SpecialName()]
        [DispId(21)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_TextHiddenAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextHiddenAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.VariantBool)] bool effects);

        [SpecialName()]
        [DispId(22)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool get_TextUnderlinedAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(22)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextUnderlinedAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.VariantBool)] bool effects);

        /// <summary>
        /// As with the alignment pairs, SpssTextStyleTypes crosses as an I4, so its values must
        /// match the COM side number for number.
        /// </summary>
        [SpecialName()]
        [DispId(23)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        SpssTextStyleTypes get_TextStyleAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(23)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextStyleAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] SpssTextStyleTypes type);

        [SpecialName()]
        [DispId(24)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int get_TopMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(24)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_TopMarginAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] int margin);

        [SpecialName()]
        [DispId(25)]
        [return: MarshalAs(UnmanagedType.I4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        SpssVAlignTypes get_VAlignAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        [SpecialName()]
        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_VAlignAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.I4)] SpssVAlignTypes alignment);

        /// <summary>
        /// UnmanagedType.Struct on an object means a VARIANT, so the cell value comes back as a
        /// boxed .NET value, for example a double or a string.
        /// </summary>
        [SpecialName()]
        [DispId(26)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object get_ValueAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col);

        /// <summary>
        /// The object is converted to a VARIANT by its runtime type, so passing 3.5 sends a double
        /// (VT_R8) and passing "3.5" sends a string.
        /// </summary>
        [SpecialName()]
        [DispId(26)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_ValueAt([In()] [MarshalAs(UnmanagedType.I4)] int row, [In()] [MarshalAs(UnmanagedType.I4)] int col, [In()] [MarshalAs(UnmanagedType.Struct)] object value);

        /// <summary>
        /// Read-only, with no setter, so the column count can be read but not changed through this
        /// interface.
        /// </summary>
        [DispId(27)]
        int NumColumns {
            [DispId(27)]
            [return: MarshalAs(UnmanagedType.I4)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-only like NumColumns, and paired with it to give the full extent of the grid.
        /// </summary>
        [DispId(28)]
        int NumRows {
            [DispId(28)]
            [return: MarshalAs(UnmanagedType.I4)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}

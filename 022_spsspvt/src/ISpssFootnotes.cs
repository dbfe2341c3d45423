/*
 * Declares a dual COM interface for reading and changing footnotes on a COM object. Because of
 * ComImport, the runtime wraps the object, and every call goes through that wrapper to the
 * object's own implementation, so no member has a managed body. Every member except Count and
 * RenumberFootnotes takes an integer index that picks one footnote. Each formatting attribute is a
 * getter and setter pair that share one DispId, so late-bound callers see them as a single indexed
 * property.
 */
namespace spsspvt
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// QueryInterface uses this GUID when the COM object is cast to this type, so changing it makes
    /// that cast fail. Since the interface is dual, member declaration order sets the vtable slots,
    /// and reordering members would send early-bound calls to the wrong methods.
    /// </summary>
    [Guid("F2C77740-7D17-11CF-8879-0020AFEE30B1")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface ISpssFootnotes
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        void ChangeMarkerToRegular([In] int index);
        /// <summary>
        /// The new marker goes across as a VARIANT, and which contents the COM object accepts is
        /// decided on its side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void ChangeMarkerToSpecial([In] int index, [In, MarshalAs(UnmanagedType.Struct)] object newMarker);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void RenumberFootnotes();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void SelectCellAt([In] int index);
        /// <summary>
        /// C# allows only one indexer per type, so this one is given the compiled name
        /// BackgroundColorAt. Every other indexed attribute is declared as explicit get_ and set_
        /// methods marked SpecialName.
        /// </summary>
        [IndexerName("BackgroundColorAt")]
        [DispId(5)]
        int this[[In] int index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [param: In] set; }
        /// <summary>
        /// The setter and getter keep the same DispId so IDispatch treats them as property put and
        /// get of one member. The value to store is passed in the parameter named retval.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(6)]
        void set_BottomMarginAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(6)]
        int get_BottomMarginAt([In] int index);
        /// <summary>
        /// Read-only; it reports how many footnotes the index arguments can address.
        /// </summary>
        [DispId(7)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(8)]
        void set_ForegroundColorAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(8)]
        int get_ForegroundColorAt([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(9)]
        void set_HAlignAt([In] int index, [In] SpssHAlignTypes retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(9)]
        SpssHAlignTypes get_HAlignAt([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(10)]
        void set_LeftMarginAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(10)]
        int get_LeftMarginAt([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(11)]
        void set_RightMarginAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(11)]
        int get_RightMarginAt([In] int index);
        [DispId(12), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_ShadingAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(12)]
        int get_ShadingAt([In] int index);
        [DispId(13), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextColorAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(13)]
        int get_TextColorAt([In] int index);
        /// <summary>
        /// Font names are marshalled as BSTRs in both directions.
        /// </summary>
        [DispId(14), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextFontAt([In] int index, [In, MarshalAs(UnmanagedType.BStr)] string retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(14)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_TextFontAt([In] int index);
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_TextSizeAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(15)]
        int get_TextSizeAt([In] int index);
        /// <summary>
        /// In COM interface methods, bool parameters and returns marshal as VARIANT_BOOL by
        /// default.
        /// </summary>
        [DispId(0x10), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_TextHiddenAt([In] int index, [In] bool retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x10)]
        bool get_TextHiddenAt([In] int index);
        [DispId(0x11), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_TextUnderlinedAt([In] int index, [In] bool retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x11)]
        bool get_TextUnderlinedAt([In] int index);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x12)]
        void set_TextStyleAt([In] int index, [In] SpssTextStyleTypes retval);
        [DispId(0x12), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        SpssTextStyleTypes get_TextStyleAt([In] int index);
        [DispId(0x13), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_TopMarginAt([In] int index, [In] int retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x13)]
        int get_TopMarginAt([In] int index);
        [DispId(20), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_VAlignAt([In] int index, [In] SpssVAlignTypes retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(20)]
        SpssVAlignTypes get_VAlignAt([In] int index);
        /// <summary>
        /// The value is passed and returned as a VARIANT, so callers get whatever managed type the
        /// runtime maps from the variant the COM object holds.
        /// </summary>
        [DispId(0x15), SpecialName, MethodImpl(MethodImplOptions.InternalCall)]
        void set_ValueAt([In] int index, [In, MarshalAs(UnmanagedType.Struct)] object retval);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x15)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object get_ValueAt([In] int index);
    }
}

/*
 * Declares three COM interfaces that managed code uses to reach graph objects of an external
 * component: a color legend, a line connector and a chart data region. Each is a ComImport dual
 * interface. The runtime casts a COM object to one of them by querying its Guid as the IID, then
 * calls members through vtable slots taken in declaration order. The DispId values serve
 * late-bound IDispatch callers. The legend and connector interfaces repeat their base interface's
 * members with new ahead of anything of their own, because COM interop builds a derived
 * interface's vtable only from members declared on that interface. Most getters return further
 * interfaces of the same family, so callers walk from one graph object to its parts.
 */
namespace TelnoTec
{
    /// <summary>
    /// COM Interface: ISpssIGraphColorLegend
    /// ISpssIGraphColorLegend interface
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("70778feb-f6f6-11d1-9c09-0060975001e5")]
    public interface ISpssIGraphColorLegend : TelnoTec.ISpssIGraphLegend
    {
        /// <summary>
        /// Every member of this interface is marked new, the form used to redeclare inherited
        /// members so that they occupy this interface's vtable. Their order from here on fixes the
        /// slot each one calls, so inserting, removing or reordering any of them makes early-bound
        /// calls land on the wrong native method.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphText GetTitle();

        /// <summary>
        /// pQuery travels as a VARIANT passed by reference. Because it is Optional, a C# caller may
        /// leave it out, and Type.Missing is then sent, which the native side sees as an absent
        /// argument. The result comes back as an interface pointer wrapped in a runtime callable
        /// wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphText GetLabels([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);

        [System.Runtime.InteropServices.DispId(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphFrame GetFrame([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);

        [System.Runtime.InteropServices.DispId(4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphArea GetSwatchItem([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);

        [System.Runtime.InteropServices.DispId(5)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphSymbol GetSymbolItem();

        [System.Runtime.InteropServices.DispId(6)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphLine GetLineItem();

        [System.Runtime.InteropServices.DispId(7)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphLine GetDotLineItemLine();

        [System.Runtime.InteropServices.DispId(8)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new TelnoTec.ISpssIGraphSymbol GetDotLineItemSymbol();

        /// <summary>
        /// The getter and setter share DispId 9, so late-bound code reads and writes the property
        /// by the same number. ComAliasName only records the type-library name of the enum and does
        /// not change marshaling, which passes the enum as its underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(9)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
        new TelnoTec.SpssTextAlign TitleAlign { [System.Runtime.InteropServices.DispId(9)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")] get; [System.Runtime.InteropServices.DispId(9)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")] set; }

        [System.Runtime.InteropServices.DispId(10)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        new TelnoTec.SpssLegendTitleLocation TitleLocation { [System.Runtime.InteropServices.DispId(10)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")] get; [System.Runtime.InteropServices.DispId(10)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")] set; }

        [System.Runtime.InteropServices.DispId(11)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssItemArrangement")]
        new TelnoTec.SpssItemArrangement ItemArrangement { [System.Runtime.InteropServices.DispId(11)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssItemArrangement")] get; [System.Runtime.InteropServices.DispId(11)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssItemArrangement")] set; }

        /// <summary>
        /// bool in a COM interface marshals by default as VARIANT_BOOL, where true is -1 and false
        /// is 0, not as a one-byte value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(12)]
        new bool ItemsSameHeight { [System.Runtime.InteropServices.DispId(12)] get; [System.Runtime.InteropServices.DispId(12)] [param: System.Runtime.InteropServices.In] set; }

        /// <summary>
        /// This member is declared after DispId 12 but numbered 106, and 101 to 105 come after it.
        /// DispId values and vtable position are therefore independent: early-bound calls use the
        /// position and late-bound calls use the number. Both out parameters return VARIANTs that
        /// the runtime converts to managed objects, so callers must check their runtime type before
        /// use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(106)]
        [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")]
        new TelnoTec.SpssSummaryFunction GetSummaryFunction([System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] out object pvParam1, [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] out object pvParam2);

        /// <summary>
        /// The two optional object arguments are passed by value as VARIANTs. When a C# caller
        /// omits them, they arrive as missing arguments rather than as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(107)]
        new void SetSummaryFunction([System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")] TelnoTec.SpssSummaryFunction sumFunc, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vParam1, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object vParam2);

        /// <summary>
        /// SwatchSize, and NumberOfStripSymbols further down, are plain 32-bit integers with no
        /// range declared on the managed side, so any limits on them rest with the native object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(101)]
        new int SwatchSize { [System.Runtime.InteropServices.DispId(101)] get; [System.Runtime.InteropServices.DispId(101)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(102)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSwatchType")]
        new TelnoTec.SpssSwatchType SwatchType { [System.Runtime.InteropServices.DispId(102)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSwatchType")] get; [System.Runtime.InteropServices.DispId(102)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSwatchType")] set; }

        /// <summary>
        /// DispId 103 does not appear in this interface. Gaps in the numbering are harmless,
        /// because each late-bound call names its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(104)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")]
        new TelnoTec.SpssOrientation StripOrientation { [System.Runtime.InteropServices.DispId(104)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")] get; [System.Runtime.InteropServices.DispId(104)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")] set; }

        [System.Runtime.InteropServices.DispId(105)]
        new int NumberOfStripSymbols { [System.Runtime.InteropServices.DispId(105)] get; [System.Runtime.InteropServices.DispId(105)] [param: System.Runtime.InteropServices.In] set; }
    }

    /// <summary>
    /// COM Interface: ISpssIGraphConnector
    /// ISpssIGraphConnector interface
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("70778fe4-f6f6-11d1-9c09-0060975001e5")]
    public interface ISpssIGraphConnector : TelnoTec.ISpssIGraphLine
    {
        /// <summary>
        /// Show, color, style and weight redeclare members inherited from ISpssIGraphLine at the
        /// head of this interface's vtable. As a result, a connector can be used wherever the base
        /// line interface is expected, and its own members take the slots after these.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        new bool Show { [System.Runtime.InteropServices.DispId(1)] get; [System.Runtime.InteropServices.DispId(1)] [param: System.Runtime.InteropServices.In] set; }

        /// <summary>
        /// color and style are raw integers passed through unchanged, and this declaration gives no
        /// meaning to their values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        new int color { [System.Runtime.InteropServices.DispId(2)] get; [System.Runtime.InteropServices.DispId(2)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(3)]
        new int style { [System.Runtime.InteropServices.DispId(3)] get; [System.Runtime.InteropServices.DispId(3)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(4)]
        new double weight { [System.Runtime.InteropServices.DispId(4)] get; [System.Runtime.InteropServices.DispId(4)] [param: System.Runtime.InteropServices.In] set; }

        /// <summary>
        /// FromMarker and ToMarker are this interface's own members, so they carry no new. They are
        /// numbered from 101, apart from the inherited 1 to 4, and sit after the redeclared
        /// members, so further members of this interface belong after ToMarker.
        /// </summary>
        [System.Runtime.InteropServices.DispId(101)]
        int FromMarker { [System.Runtime.InteropServices.DispId(101)] get; [System.Runtime.InteropServices.DispId(101)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(102)]
        int ToMarker { [System.Runtime.InteropServices.DispId(102)] get; [System.Runtime.InteropServices.DispId(102)] [param: System.Runtime.InteropServices.In] set; }
    }

    /// <summary>
    /// COM Interface: ISpssIGraphDataRegion
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    [System.Runtime.InteropServices.Guid("70778fe7-f6f6-11d1-9c09-0060975001e5")]
    public interface ISpssIGraphDataRegion
    {
        /// <summary>
        /// ISpssIGraphDataRegion derives from no other declared interface, so its vtable starts
        /// directly with GetArea after the standard IUnknown and IDispatch slots. Its DispIds
        /// simply run 1 to 7 in declaration order. pQuery is optional and marshaled as a VARIANT by
        /// reference, as in the legend getters.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        TelnoTec.ISpssIGraphArea GetArea([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object pQuery);

        /// <summary>
        /// Orientation uses the same SpssOrientation enum as the legend's StripOrientation, so a
        /// value read from one has the type the other accepts.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")]
        TelnoTec.SpssOrientation Orientation { [System.Runtime.InteropServices.DispId(2)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")] get; [System.Runtime.InteropServices.DispId(2)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssOrientation")] set; }

        /// <summary>
        /// Width, Height and Depth are doubles passed by value, and no units or bounds are declared
        /// for them here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(3)]
        double Width { [System.Runtime.InteropServices.DispId(3)] get; [System.Runtime.InteropServices.DispId(3)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(4)]
        double Height { [System.Runtime.InteropServices.DispId(4)] get; [System.Runtime.InteropServices.DispId(4)] [param: System.Runtime.InteropServices.In] set; }

        [System.Runtime.InteropServices.DispId(5)]
        double Depth { [System.Runtime.InteropServices.DispId(5)] get; [System.Runtime.InteropServices.DispId(5)] [param: System.Runtime.InteropServices.In] set; }

        /// <summary>
        /// AxisTitlesFacing and AxisLabelsFacing share the SpssIGraphTextFacing enum, but each has
        /// its own DispId and vtable slot, so they are read and written separately.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")]
        TelnoTec.SpssIGraphTextFacing AxisTitlesFacing { [System.Runtime.InteropServices.DispId(6)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")] get; [System.Runtime.InteropServices.DispId(6)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")] set; }

        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")]
        TelnoTec.SpssIGraphTextFacing AxisLabelsFacing { [System.Runtime.InteropServices.DispId(7)] [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")] get; [System.Runtime.InteropServices.DispId(7)] [param: System.Runtime.InteropServices.In] [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTextFacing")] set; }
    }
}

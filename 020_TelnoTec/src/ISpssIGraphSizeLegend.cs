/*
 * Declares a COM-imported dual interface for a graph's size legend. Getters return wrapped COM
 * objects for the title, labels, frame and the swatch, symbol, line and dot-line items. Properties
 * set title alignment and location, item arrangement, equal item heights and the strip of size
 * symbols. A GetSummaryFunction and SetSummaryFunction pair moves the legend's summary function
 * together with up to two VARIANT parameters. The runtime forwards each call to the COM object, so
 * the server decides what happens on out-of-range values.
 */
namespace TelnoTec
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// FDual exposes members through both the vtable and IDispatch, and their declaration order
    /// fixes the vtable slots, so members must not be moved.
    /// </summary>
    [Guid("70778FED-F6F6-11D1-9C09-0060975001E5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface ISpssIGraphSizeLegend : ISpssIGraphLegend
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(1)]
        ISpssIGraphText GetTitle();
        /// <summary>
        /// The optional by-reference VARIANT pQuery may be omitted by C# callers; GetTitle,
        /// GetSymbolItem and GetLineItem take no such argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetLabels([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphFrame GetFrame([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphArea GetSwatchItem([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphSymbol GetSymbolItem();
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphLine GetLineItem();
        /// <summary>
        /// The dot-line item has separate accessors for its line part here and its symbol part
        /// below.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(7)]
        ISpssIGraphLine GetDotLineItemLine();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphSymbol GetDotLineItemSymbol();
        [ComAliasName("TelnoTec.SpssTextAlign")]
        [DispId(9)]
        SpssTextAlign TitleAlign { [return: ComAliasName("TelnoTec.SpssTextAlign")][DispId(9)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(9)][param: In, ComAliasName("TelnoTec.SpssTextAlign")] set; }
        [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        [DispId(10)]
        SpssLegendTitleLocation TitleLocation { [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")][DispId(10)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(10)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, ComAliasName("TelnoTec.SpssLegendTitleLocation")] set; }
        /// <summary>
        /// The setter's In parameter goes to the COM object only and is never copied back, as with
        /// the other setters in this interface.
        /// </summary>
        [ComAliasName("TelnoTec.SpssItemArrangement")]
        [DispId(11)]
        SpssItemArrangement ItemArrangement { [DispId(11)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("TelnoTec.SpssItemArrangement")] get; [DispId(11)][param: ComAliasName("TelnoTec.SpssItemArrangement"), In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(12)]
        bool ItemsSameHeight { [DispId(12)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In][DispId(12)] set; }
        /// <summary>
        /// DispIds jump from 12 to 0x66 (102 decimal); the vtable slot still follows declaration
        /// order, not this number.
        /// </summary>
        [ComAliasName("TelnoTec.SpssOrientation")]
        [DispId(0x66)]
        SpssOrientation StripOrientation { [DispId(0x66)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][return: ComAliasName("TelnoTec.SpssOrientation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(0x66)][param: ComAliasName("TelnoTec.SpssOrientation"), In] set; }
        /// <summary>
        /// A plain 32-bit integer; only the COM object checks whether the count is acceptable.
        /// </summary>
        [DispId(0x67)]
        int NumberOfStripSymbols { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x67)] get; [DispId(0x67)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        /// <summary>
        /// Returns the current summary function as an enum and passes two extra values back through
        /// out VARIANTs; because both are Out-only, whatever the caller held in those variables is
        /// replaced.
        /// </summary>
        [return: ComAliasName("TelnoTec.SpssSummaryFunction")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x68)]
        SpssSummaryFunction GetSummaryFunction([Out, Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [MarshalAs(UnmanagedType.Struct), Out, Optional] out object pvParam2);
        /// <summary>
        /// Mirrors GetSummaryFunction: the enum and two VARIANT values are passed by value and
        /// In-only, so a round trip reads all three with GetSummaryFunction and writes them back
        /// here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x69)]
        void SetSummaryFunction([In, ComAliasName("TelnoTec.SpssSummaryFunction")] SpssSummaryFunction sumFunc, [MarshalAs(UnmanagedType.Struct), In, Optional] object vParam1, [MarshalAs(UnmanagedType.Struct), Optional, In] object vParam2);
    }
}

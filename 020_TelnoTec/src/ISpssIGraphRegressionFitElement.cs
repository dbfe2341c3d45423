/*
 * Declares a COM-imported dual interface through which managed code reads and sets a regression
 * fit element of an interactive graph. Getters hand back wrapped COM objects for the key title,
 * frame and description, and for surfaces, lines, labels, connectors and spikes. Boolean and
 * numeric properties carry the constant-term, prediction-interval, total and subgroup settings.
 * Every member is an InternalCall with a Runtime code type, so the runtime forwards each call to
 * the underlying COM object and no state is kept on the managed side.
 */
namespace TelnoTec
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the runtime asks the COM object for, and FDual lets each member
    /// be reached both through the vtable and through IDispatch by the DispId values below.
    /// </summary>
    [Guid("70778FF8-F6F6-11D1-9C09-0060975001E5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface ISpssIGraphRegressionFitElement : ISpssIGraphElement
    {
        /// <summary>
        /// For a ComImport interface the declaration order fixes each member's vtable slot, so
        /// reordering, inserting or removing members shifts every later slot and calls would reach
        /// the wrong native method.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetKeyTitle();
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetKeyDescription();
        [DispId(4)]
        int Instance { [DispId(4)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(5)]
        bool Key { [DispId(5)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] [DispId(5)] set; }
        [ComAliasName("TelnoTec.SpssTextAlign")]
        [DispId(6)]
        SpssTextAlign KeyTitleAlign { [DispId(6)][return: ComAliasName("TelnoTec.SpssTextAlign")][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, ComAliasName("TelnoTec.SpssTextAlign")] [DispId(6)] set; }
        [DispId(7)]
        [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation { [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")][DispId(7)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In, ComAliasName("TelnoTec.SpssLegendTitleLocation")] [DispId(7)] set; }
        [DispId(8)]
        [ComAliasName("TelnoTec.SpssIGraphElementType")]
        SpssIGraphElementType Type { [return: ComAliasName("TelnoTec.SpssIGraphElementType")][DispId(8)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// pQuery is marshalled as a VARIANT passed by reference (Struct on object means VARIANT)
        /// and is marked Optional, so C# callers of this COM interface may omit it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x65)]
        ISpssIGraphArea GetSurface([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x66)]
        ISpssIGraphLine GetLine([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x67)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x68)]
        ISpssIGraphConnector GetLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// TypeLibFunc 0x41 combines FRestricted (0x01) and FHidden (0x40), so the type library
        /// marks this member restricted and hidden, yet managed code can still call it through the
        /// vtable.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6f)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [TypeLibFunc(0x41)]
        ISpssIGraphText GetRSquareLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// Carries the same restricted-and-hidden flags as GetRSquareLabel.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x70)]
        [TypeLibFunc(0x41)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetRSquareLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x71)]
        ISpssIGraphSpike GetSpike([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// The DispIds fall back to 0x69 after 0x71, which is fine because declaration order, not
        /// the DispId value, sets the vtable slot.
        /// </summary>
        [DispId(0x69)]
        bool IncludeConstant { [DispId(0x69)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x69)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        [DispId(0x6a)]
        bool MeanPredictionInterval { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(0x6a)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(0x6a)][param: In] set; }
        [DispId(0x6b)]
        bool IndividualPredictionInterval { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(0x6b)] get; [DispId(0x6b)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][param: In] set; }
        /// <summary>
        /// Crosses the boundary as an 8-byte double; any limit on the percentage is enforced by the
        /// COM object, not here.
        /// </summary>
        [DispId(0x6c)]
        double PredictionIntervalPercent { [DispId(0x6c)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x6c)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x6d)]
        bool Total { [DispId(0x6d)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(0x6d)][param: In] set; }
        /// <summary>
        /// 110 decimal is 0x6e, so the DispIds stay consecutive between Total (0x6d) and
        /// GetRSquareLabel (0x6f).
        /// </summary>
        [DispId(110)]
        bool Subgroups { [DispId(110)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)][DispId(110)][param: In] set; }
        /// <summary>
        /// IndexerName publishes this bool indexer under the name RSquareLabel instead of Item,
        /// with DispId 0x72 on both accessors, and the optional query VARIANT is passed with every
        /// get and set.
        /// </summary>
        [IndexerName("RSquareLabel")]
        [DispId(0x72)]
        bool this[[In, Optional, MarshalAs(UnmanagedType.Struct)] in object pQuery] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(0x72)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(0x72)] [param: In] set; }
    }
}

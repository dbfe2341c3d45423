namespace TelnoTec
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// COM interface for a pie chart element, bound by the fixed GUID. Declaration order is the
    /// vtable order, so members must not be reordered, inserted or removed, or calls will reach the
    /// wrong native slot. TypeLibType 0x1040 marks it dual and dispatchable, which is why each
    /// member also carries a DispId.
    /// </summary>
    [ComImport, Guid("70778FF3-F6F6-11D1-9C09-0060975001E5"), TypeLibType((short) 0x1040)]
    public interface IFensaraIGraphPieElement : IFensaraIGraphElement
    {
        /// <summary>
        /// Members redeclared here with DispIds 1 to 8 sit ahead of the pie-specific ones so their
        /// vtable slots match the native layout.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphText GetKeyTitle();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphFrame GetKeyFrame();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphText GetKeyDescription();
        [DispId(4)]
        int Instance { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        [DispId(5)]
        bool Key { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] [param: In] set; }
        [DispId(6), ComAliasName("TelnoTec.FensaraTextAlign")]
        FensaraTextAlign KeyTitleAlign { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [return: ComAliasName("TelnoTec.FensaraTextAlign")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [param: In, ComAliasName("TelnoTec.FensaraTextAlign")] set; }
        [DispId(7), ComAliasName("TelnoTec.FensaraLegendTitleLocation")]
        FensaraLegendTitleLocation KeyTitleLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [return: ComAliasName("TelnoTec.FensaraLegendTitleLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [param: In, ComAliasName("TelnoTec.FensaraLegendTitleLocation")] set; }
        [DispId(8), ComAliasName("TelnoTec.FensaraIGraphElementType")]
        FensaraIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] [return: ComAliasName("TelnoTec.FensaraIGraphElementType")] get; }
        /// <summary>
        /// The query is passed as a VARIANT by reference and may be omitted; what it selects is
        /// decided by the native element. The returned interface is a live COM object whose
        /// lifetime is governed by the runtime callable wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x65)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphPieArea GetArea([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// The category label and its connector are fetched separately, so the same query should be
        /// passed to both to address one slice.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x66)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphText GetSliceCategoryLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x67)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphConnector GetSliceCategoryLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// Number labels come back as a pie-specific numeric text type rather than plain text.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphPieNumText GetSliceNumberLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x69)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphConnector GetSliceNumberLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// Cluster labels use DispId 110 (0x6e), which follows 0x6d directly even though it is
        /// written in decimal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(110)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphPieNumText GetClusterLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphConnector GetClusterLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// Both parameters are outputs marshalled as VARIANTs; whether either is filled depends on
        /// the summary function returned. This DispId is 0x7c, after the property DispIds 0x76 to
        /// 0x7b that are declared below it, so vtable order and DispId order differ here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7c)]
        [return: ComAliasName("TelnoTec.FensaraSummaryFunction")]
        FensaraSummaryFunction GetSummaryFunction([Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam2);
        /// <summary>
        /// The two optional VARIANT arguments are passed by value and mirror the outputs of
        /// GetSummaryFunction.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7d)]
        void SetSummaryFunction([In, ComAliasName("TelnoTec.FensaraSummaryFunction")] FensaraSummaryFunction sumFunc, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam2);
        [DispId(0x76), ComAliasName("TelnoTec.FensaraPieSliceDirection")]
        FensaraPieSliceDirection SliceDirection { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x76)] [return: ComAliasName("TelnoTec.FensaraPieSliceDirection")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x76)] [param: In, ComAliasName("TelnoTec.FensaraPieSliceDirection")] set; }
        /// <summary>
        /// StartAngle, DiameterPercent and DepthPercent are plain doubles; no range is enforced on
        /// the managed side, so any limit is applied by the native element.
        /// </summary>
        [DispId(0x77)]
        double StartAngle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x77)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x77)] [param: In] set; }
        /// <summary>
        /// DispId 120 is the same as 0x78, continuing the 0x76 to 0x7b sequence.
        /// </summary>
        [DispId(120)]
        double DiameterPercent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(120)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(120)] [param: In] set; }
        [DispId(0x79)]
        double DepthPercent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x79)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x79)] [param: In] set; }
        [DispId(0x7a), ComAliasName("TelnoTec.FensaraPieSliceLabelLocation")]
        FensaraPieSliceLabelLocation SliceLabelLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7a)] [return: ComAliasName("TelnoTec.FensaraPieSliceLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7a)] [param: In, ComAliasName("TelnoTec.FensaraPieSliceLabelLocation")] set; }
        [DispId(0x7b), ComAliasName("TelnoTec.FensaraPieClusterLabelLocation")]
        FensaraPieClusterLabelLocation ClusterLabelLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7b)] [return: ComAliasName("TelnoTec.FensaraPieClusterLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7b)] [param: In, ComAliasName("TelnoTec.FensaraPieClusterLabelLocation")] set; }
    }
}

/*
 * Declares a COM interop view of a pie-chart graph element in TelnoTec, so that managed code can
 * read and change a pie element held by an unmanaged COM object. Callers obtain an object that
 * implements this interface, and every call passes through the runtime-supplied COM stub to that
 * native object. Key-related members handle the legend title, frame, description and title
 * placement. Query-based getters each take a VARIANT selector and return sub-objects for areas,
 * slice labels, cluster labels and their connectors. Properties cover summary function, slice
 * direction, start angle, diameter and depth percentages, and label locations.
 */
namespace TelnoTec
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID that the runtime requests from the native object when a caller
    /// casts to this type, so changing it makes that cast fail. For a ComImport interface, the
    /// declaration order below also fixes the call slot of each member, so members must not be
    /// reordered, added or removed in the middle.
    /// </summary>
    [ComImport, Guid("70778FF3-F6F6-11D1-9C09-0060975001E5"), TypeLibType((short) 0x1040)]
    public interface ISpssIGraphPieElement : ISpssIGraphElement
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means there is no managed body, and the runtime
        /// forwards the call to the COM object. A returned interface pointer arrives as a managed
        /// wrapper around the native sub-object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetKeyTitle();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetKeyDescription();
        /// <summary>
        /// Instance is read-only because it has a getter only.
        /// </summary>
        [DispId(4)]
        int Instance { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; }
        /// <summary>
        /// Setting Key to false or true passes the value straight to the native object. Any effect
        /// on the key title, frame or description getters is decided there.
        /// </summary>
        [DispId(5)]
        bool Key { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] [param: In] set; }
        [DispId(6), ComAliasName("TelnoTec.SpssTextAlign")]
        SpssTextAlign KeyTitleAlign { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [param: In, ComAliasName("TelnoTec.SpssTextAlign")] set; }
        [DispId(7), ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [param: In, ComAliasName("TelnoTec.SpssLegendTitleLocation")] set; }
        /// <summary>
        /// Type is read-only and reports the element kind as an SpssIGraphElementType value.
        /// </summary>
        [DispId(8), ComAliasName("TelnoTec.SpssIGraphElementType")]
        SpssIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] [return: ComAliasName("TelnoTec.SpssIGraphElementType")] get; }
        /// <summary>
        /// DispIds step up from 8 to 0x65 (101) here, and this marks where the pie-specific members
        /// begin. pQuery is marshalled as a VARIANT passed by reference, so it can carry whatever
        /// selector the native side accepts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x65)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphPieArea GetArea([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x66)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetSliceCategoryLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x67)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetSliceCategoryLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x68)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphPieNumText GetSliceNumberLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x69)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetSliceNumberLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// DispId 110 is written in decimal and equals 0x6E, so it falls between 0x69 and 0x6f in
        /// sequence.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(110)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphPieNumText GetClusterLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetClusterLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// The summary function comes back as the return value, and its up to two parameters come
        /// back as VARIANT out values. Callers should expect these out values to be empty when the
        /// function takes no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7c)]
        [return: ComAliasName("TelnoTec.SpssSummaryFunction")]
        SpssSummaryFunction GetSummaryFunction([Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam2);
        /// <summary>
        /// Mirrors GetSummaryFunction. The enum selects the function, and vParam1 and vParam2 are
        /// optional VARIANTs carrying its arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7d)]
        void SetSummaryFunction([In, ComAliasName("TelnoTec.SpssSummaryFunction")] SpssSummaryFunction sumFunc, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam2);
        /// <summary>
        /// The DispIds from 0x76 to 0x7b come after 0x7c and 0x7d in declaration order. Call slots
        /// follow declaration order, not DispId order, so this member must not be moved to sort by
        /// DispId.
        /// </summary>
        [DispId(0x76), ComAliasName("TelnoTec.SpssPieSliceDirection")]
        SpssPieSliceDirection SliceDirection { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x76)] [return: ComAliasName("TelnoTec.SpssPieSliceDirection")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x76)] [param: In, ComAliasName("TelnoTec.SpssPieSliceDirection")] set; }
        /// <summary>
        /// StartAngle, DiameterPercent and DepthPercent are plain doubles. Any range checks on them
        /// happen on the native side, not here.
        /// </summary>
        [DispId(0x77)]
        double StartAngle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x77)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x77)] [param: In] set; }
        [DispId(120)]
        double DiameterPercent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(120)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(120)] [param: In] set; }
        [DispId(0x79)]
        double DepthPercent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x79)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x79)] [param: In] set; }
        /// <summary>
        /// The slice-label and cluster-label locations use separate enums, so a value from one
        /// cannot be assigned to the other without a cast.
        /// </summary>
        [DispId(0x7a), ComAliasName("TelnoTec.SpssPieSliceLabelLocation")]
        SpssPieSliceLabelLocation SliceLabelLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7a)] [return: ComAliasName("TelnoTec.SpssPieSliceLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7a)] [param: In, ComAliasName("TelnoTec.SpssPieSliceLabelLocation")] set; }
        [DispId(0x7b), ComAliasName("TelnoTec.SpssPieClusterLabelLocation")]
        SpssPieClusterLabelLocation ClusterLabelLocation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7b)] [return: ComAliasName("TelnoTec.SpssPieClusterLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7b)] [param: In, ComAliasName("TelnoTec.SpssPieClusterLabelLocation")] set; }
    }
}

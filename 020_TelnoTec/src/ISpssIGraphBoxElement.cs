/*
 * Declares the COM contract for a box element of a graph: its legend (key) parts, area, median
 * line, whisker, outlier and extreme symbols, the labels and connectors of those points, and its
 * sizing and label placement. Like the bar element, every member is an InternalCall stub that the
 * runtime forwards to the native object, and getters return COM interface wrappers for the caller
 * to configure. The part getters take an optional query VARIANT by reference. Member order fixes
 * the vtable slots and the DispIds serve late-bound calls, so neither may change without the
 * native type library changing too.
 */
namespace TelnoTec
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// A cast to this type succeeds only when the native object answers a query for this Guid,
    /// which differs from the bar element's, so a reference to one element interface cannot be cast
    /// to the other unless the native object implements both.
    /// </summary>
    [TypeLibType(0x1040), ComImport, Guid("70778FF5-F6F6-11D1-9C09-0060975001E5")]
    public interface ISpssIGraphBoxElement : ISpssIGraphElement
    {
        /// <summary>
        /// DispIds 1 to 8 match the bar element interface in id, order and type, so shared legend
        /// code can treat both element kinds alike.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        ISpssIGraphText GetKeyTitle();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        ISpssIGraphFrame GetKeyFrame();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        ISpssIGraphText GetKeyDescription();
        [DispId(4)]
        int Instance { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [DispId(5)]
        bool Key { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }
        [ComAliasName("TelnoTec.SpssTextAlign")]
        [DispId(6)]
        SpssTextAlign KeyTitleAlign { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] set; }
        [DispId(7)]
        [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] set; }
        [ComAliasName("TelnoTec.SpssIGraphElementType")]
        [DispId(8)]
        SpssIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [return: ComAliasName("TelnoTec.SpssIGraphElementType")] get; }
        /// <summary>
        /// GetArea keeps DispId 0x65 as in the bar element, but from 0x66 on the same numbers name
        /// different members, so a late-bound caller that reuses an id from the other interface
        /// reaches a different method.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
        ISpssIGraphArea GetArea([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x66)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphLine GetMedianLine([MarshalAs(UnmanagedType.Struct), In, Optional] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x68), MethodImpl(MethodImplOptions.InternalCall)]
        ISpssIGraphLine GetWhisker([MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);
        /// <summary>
        /// Outliers and extremes each expose a symbol, a text label and a label connector through
        /// separate getters, each taking the optional pQuery VARIANT by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x69)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphSymbol GetOutlier([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6a), MethodImpl(MethodImplOptions.InternalCall)]
        ISpssIGraphSymbol GetExtreme([MarshalAs(UnmanagedType.Struct), In, Optional] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6b)]
        ISpssIGraphText GetCountLabel([Optional, MarshalAs(UnmanagedType.Struct), In] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6c), MethodImpl(MethodImplOptions.InternalCall)]
        ISpssIGraphText GetExtremeLabel([Optional, MarshalAs(UnmanagedType.Struct), In] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6d), MethodImpl(MethodImplOptions.InternalCall)]
        ISpssIGraphConnector GetExtremeLabelConnector([MarshalAs(UnmanagedType.Struct), In, Optional] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(110)]
        ISpssIGraphText GetOutlierLabel([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetOutlierLabelConnector([Optional, MarshalAs(UnmanagedType.Struct), In] ref object pQuery);
        /// <summary>
        /// BaseType sits at DispId 0x70 here but at 0x6b in the bar element, so properties with
        /// matching names do not share ids across the two interfaces.
        /// </summary>
        [ComAliasName("TelnoTec.SpssBaseShape3DConst")]
        [DispId(0x70)]
        SpssBaseShape3DConst BaseType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x70)] [return: ComAliasName("TelnoTec.SpssBaseShape3DConst")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x70)] set; }
        /// <summary>
        /// ComAliasName only records the type-library name, lowercase as it stands there; the enum
        /// still marshals as its integer value.
        /// </summary>
        [DispId(0x71)]
        [ComAliasName("TelnoTec.spssWhiskerCapStyle")]
        spssWhiskerCapStyle WhiskerCapShape { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] [return: ComAliasName("TelnoTec.spssWhiskerCapStyle")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] set; }
        /// <summary>
        /// WhiskerCapWidth and the percent properties below are plain doubles with no managed range
        /// check.
        /// </summary>
        [DispId(0x72)]
        double WhiskerCapWidth { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] set; }
        [DispId(0x73)]
        double WidthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x73)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x73)] set; }
        [DispId(0x74)]
        double DepthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x74)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x74)] set; }
        [DispId(0x75)]
        double ClusterWidthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x75)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x75)] set; }
        [DispId(0x76)]
        double ClusterDepthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x76)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x76)] set; }
        /// <summary>
        /// Extreme and outlier labels use the point label location enum rather than the bar label
        /// location enum, so a value from one needs an explicit cast to be used as the other.
        /// </summary>
        [DispId(0x77)]
        [ComAliasName("TelnoTec.SpssPointLabelLocation")]
        SpssPointLabelLocation ExtremeLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x77)] [return: ComAliasName("TelnoTec.SpssPointLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x77)] set; }
        /// <summary>
        /// DispId 120 equals 0x78 and continues the sequence; any member added later goes after
        /// this one so the vtable slots of all earlier members stay where the native side expects
        /// them.
        /// </summary>
        [ComAliasName("TelnoTec.SpssPointLabelLocation")]
        [DispId(120)]
        SpssPointLabelLocation OutlierLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(120)] [return: ComAliasName("TelnoTec.SpssPointLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(120)] set; }
    }
}

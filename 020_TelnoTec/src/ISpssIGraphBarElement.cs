/*
 * Declares the COM contract through which managed code reads and sets a bar element of a graph
 * held by a native component: its legend (key) parts, area, count and value labels with their
 * connectors, bar sizing and summary function. Each member is an InternalCall stub with no managed
 * body, so the runtime forwards every call to the native object and all behavior and validation
 * happen there. Getters hand back further COM interface wrappers (text, frame, area, connector)
 * that the caller configures next. The declaration order fixes each member's vtable slot and the
 * DispIds serve late-bound callers, so both must stay in step with the native type library.
 */
namespace TelnoTec
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Casting a native COM object to this interface makes the runtime query it for this Guid; if
    /// the object does not support it, the cast throws InvalidCastException.
    /// </summary>
    [TypeLibType(0x1040), ComImport, Guid("70778FF1-F6F6-11D1-9C09-0060975001E5")]
    public interface ISpssIGraphBarElement : ISpssIGraphElement
    {
        /// <summary>
        /// The members with DispIds 1 to 8 appear with the same ids, order and types in the box
        /// element interface, so code that touches only key title, frame, description, instance,
        /// key flag and type works the same on either element.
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
        /// <summary>
        /// Instance has only a getter, so assigning to it does not compile.
        /// </summary>
        [DispId(4)]
        int Instance { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [DispId(5)]
        bool Key { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }
        [DispId(6)]
        [ComAliasName("TelnoTec.SpssTextAlign")]
        SpssTextAlign KeyTitleAlign { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] set; }
        [DispId(7)]
        [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] set; }
        [ComAliasName("TelnoTec.SpssIGraphElementType")]
        [DispId(8)]
        SpssIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [return: ComAliasName("TelnoTec.SpssIGraphElementType")] get; }
        /// <summary>
        /// pQuery travels by reference as a VARIANT and is marked optional; which part it selects
        /// is decided by the native object. The getters at DispIds 0x65 to 0x69 all take it the
        /// same way.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x65)]
        ISpssIGraphArea GetArea([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x66)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphText GetCountLabel([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        ISpssIGraphConnector GetCountLabelConnector([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68)]
        ISpssIGraphText GetValueLabel([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x69)]
        ISpssIGraphConnector GetValueLabelConnector([Optional, MarshalAs(UnmanagedType.Struct), In] ref object pQuery);
        /// <summary>
        /// The summary function comes back as the enum result plus two extra values through out
        /// VARIANT parameters, the same three pieces that SetSummaryFunction takes. DispIds 0x73
        /// and 0x74 are declared before 0x6a because vtable position follows declaration order, not
        /// DispId, so moving these two would break early-bound calls.
        /// </summary>
        [return: ComAliasName("TelnoTec.SpssSummaryFunction")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x73)]
        SpssSummaryFunction GetSummaryFunction([Optional, MarshalAs(UnmanagedType.Struct), Out] out object pvParam1, [MarshalAs(UnmanagedType.Struct), Optional, Out] out object pvParam2);
        /// <summary>
        /// vParam1 and vParam2 go by value, unlike the getters' by-reference pQuery, and both may
        /// be omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x74)]
        void SetSummaryFunction([ComAliasName("TelnoTec.SpssSummaryFunction"), In] SpssSummaryFunction sumFunc, [Optional, MarshalAs(UnmanagedType.Struct), In] object vParam1, [MarshalAs(UnmanagedType.Struct), Optional, In] object vParam2);
        /// <summary>
        /// Shape is a raw 16-bit value with no enum attached, so the managed side enforces no range
        /// on it.
        /// </summary>
        [DispId(0x6a)]
        short Shape { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6a)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6a)] set; }
        [ComAliasName("TelnoTec.SpssBaseShape3DConst")]
        [DispId(0x6b)]
        SpssBaseShape3DConst BaseType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6b)] [return: ComAliasName("TelnoTec.SpssBaseShape3DConst")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6b)] set; }
        [DispId(0x6c)]
        double Baseline { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6c)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6c)] set; }
        /// <summary>
        /// The four percent properties are plain doubles; any limit on their values is applied by
        /// the native object, not here.
        /// </summary>
        [DispId(0x6d)]
        double WidthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6d)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6d)] set; }
        [DispId(110)]
        double DepthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(110)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(110)] set; }
        [DispId(0x6f)]
        double ClusterWidthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6f)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6f)] set; }
        [DispId(0x70)]
        double ClusterDepthPercent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x70)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x70)] set; }
        /// <summary>
        /// Count and value labels share one location enum type but are placed independently through
        /// DispIds 0x71 and 0x72.
        /// </summary>
        [ComAliasName("TelnoTec.SpssBarLabelLocation")]
        [DispId(0x71)]
        SpssBarLabelLocation CountLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] [return: ComAliasName("TelnoTec.SpssBarLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] set; }
        [DispId(0x72)]
        [ComAliasName("TelnoTec.SpssBarLabelLocation")]
        SpssBarLabelLocation ValueLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] [return: ComAliasName("TelnoTec.SpssBarLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] set; }
    }
}

namespace TelnoTec
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// COM interop view of a bar chart element; ComImport means the runtime supplies the
    /// implementation, so members are declared only. TypeLibType 0x1040 marks it dispatchable, so
    /// DispIds, not declaration order, tie each member to the component.
    /// </summary>
    [TypeLibType(0x1040), ComImport, Guid("70778FF1-F6F6-11D1-9C09-0060975001E5")]
    public interface IFensaraIGraphBarElement : IFensaraIGraphElement
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        IFensaraIGraphText GetKeyTitle();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        IFensaraIGraphFrame GetKeyFrame();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        IFensaraIGraphText GetKeyDescription();
        /// <summary>
        /// Read-only here; the component assigns it and callers cannot change it.
        /// </summary>
        [DispId(4)]
        int Instance { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [DispId(5)]
        bool Key { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] set; }
        [DispId(6)]
        [ComAliasName("TelnoTec.FensaraTextAlign")]
        FensaraTextAlign KeyTitleAlign { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: ComAliasName("TelnoTec.FensaraTextAlign")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] set; }
        [DispId(7)]
        [ComAliasName("TelnoTec.FensaraLegendTitleLocation")]
        FensaraLegendTitleLocation KeyTitleLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [return: ComAliasName("TelnoTec.FensaraLegendTitleLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] set; }
        /// <summary>
        /// Reports which kind of element this is; callers can check it before casting to a more
        /// specific element interface.
        /// </summary>
        [ComAliasName("TelnoTec.FensaraIGraphElementType")]
        [DispId(8)]
        FensaraIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [return: ComAliasName("TelnoTec.FensaraIGraphElementType")] get; }
        /// <summary>
        /// Accessors taking pQuery may be called without an argument; the omitted value reaches the
        /// component as a missing optional variant rather than null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x65)]
        IFensaraIGraphArea GetArea([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        /// <summary>
        /// The returned text object is a live COM reference, so changes made through it show up on
        /// the chart.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x66)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFensaraIGraphText GetCountLabel([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x67)]
        IFensaraIGraphConnector GetCountLabelConnector([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x68)]
        IFensaraIGraphText GetValueLabel([Optional, In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x69)]
        IFensaraIGraphConnector GetValueLabelConnector([Optional, MarshalAs(UnmanagedType.Struct), In] ref object pQuery);
        /// <summary>
        /// Both out parameters come back as variants whose content depends on the function
        /// returned; callers should check the enum before reading them.
        /// </summary>
        [return: ComAliasName("TelnoTec.FensaraSummaryFunction")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x73)]
        FensaraSummaryFunction GetSummaryFunction([Optional, MarshalAs(UnmanagedType.Struct), Out] out object pvParam1, [MarshalAs(UnmanagedType.Struct), Optional, Out] out object pvParam2);
        /// <summary>
        /// vParam1 and vParam2 are marshalled as variants, so their types must match what the
        /// chosen function expects or the component rejects the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x74)]
        void SetSummaryFunction([ComAliasName("TelnoTec.FensaraSummaryFunction"), In] FensaraSummaryFunction sumFunc, [Optional, MarshalAs(UnmanagedType.Struct), In] object vParam1, [MarshalAs(UnmanagedType.Struct), Optional, In] object vParam2);
        /// <summary>
        /// Plain short with no enum alias, so any value range is enforced only by the component.
        /// </summary>
        [DispId(0x6a)]
        short Shape { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6a)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6a)] set; }
        [ComAliasName("TelnoTec.FensaraBaseShape3DConst")]
        [DispId(0x6b)]
        FensaraBaseShape3DConst BaseType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6b)] [return: ComAliasName("TelnoTec.FensaraBaseShape3DConst")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6b)] set; }
        /// <summary>
        /// Value along the scale that bars extend from.
        /// </summary>
        [DispId(0x6c)]
        double Baseline { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6c)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6c)] set; }
        /// <summary>
        /// Percent values are passed through unchanged; the component decides the accepted range.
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
        /// Count and value labels each have their own location, so moving one leaves the other in
        /// place.
        /// </summary>
        [ComAliasName("TelnoTec.FensaraBarLabelLocation")]
        [DispId(0x71)]
        FensaraBarLabelLocation CountLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] [return: ComAliasName("TelnoTec.FensaraBarLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x71)] set; }
        [DispId(0x72)]
        [ComAliasName("TelnoTec.FensaraBarLabelLocation")]
        FensaraBarLabelLocation ValueLabelLocation { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] [return: ComAliasName("TelnoTec.FensaraBarLabelLocation")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x72)] set; }
    }
}

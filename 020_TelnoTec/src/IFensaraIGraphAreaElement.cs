namespace TelnoTec;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// COM import of the area chart element interface. TypeLibType 4160 combines the dual and
/// dispatchable flags, so calls can bind either through the vtable or by DispId. Member order must
/// match the type library's vtable layout, so members must not be reordered, inserted or removed.
/// </summary>
[ComImport]
[TypeLibType((short)4160)]
[Guid("70779009-F6F6-11D1-9C09-0060975001E5")]
public interface IFensaraIGraphAreaElement : IFensaraIGraphElement
{
    #region Methods

    [DispId(1)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetKeyTitle();

    [DispId(2)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphFrame GetKeyFrame();

    [DispId(3)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetKeyDescription();

    /// <summary>
    /// The optional query is passed by reference as a VARIANT. When it is omitted, the marshaler
    /// sends a missing-value VARIANT, and the control chooses which item the returned object refers
    /// to.
    /// </summary>
    [DispId(101)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphArea GetArea([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(102)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetPointLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(103)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphConnector GetPointLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(104)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetAreaLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(105)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphConnector GetAreaLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    /// <summary>
    /// Both parameters come back as VARIANTs whose contents depend on the summary function
    /// returned. Callers should check their runtime type before casting, because either one may be
    /// empty.
    /// </summary>
    [DispId(115)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: ComAliasName("TelnoTec.FensaraSummaryFunction")]
    FensaraSummaryFunction GetSummaryFunction(
        [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam2);

    /// <summary>
    /// The optional VARIANT arguments carry the extra values some summary functions need. Passing
    /// them for a function that takes none hands the control values it has no use for.
    /// </summary>
    [DispId(116)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetSummaryFunction([In, ComAliasName("TelnoTec.FensaraSummaryFunction")] FensaraSummaryFunction sumFunc,
        [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam2);

    #endregion

    #region Properties

    /// <summary>
    /// Read-only: no setter is declared, so assigning Instance does not compile.
    /// </summary>
    [DispId(4)]
    int Instance { [MethodImpl(MethodImplOptions.InternalCall)] get; }

    [DispId(5)]
    bool Key { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [ComAliasName("TelnoTec.FensaraTextAlign")]
    [DispId(6)]
    FensaraTextAlign KeyTitleAlign { [return: ComAliasName("TelnoTec.FensaraTextAlign")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraTextAlign")] set; }

    [DispId(7)]
    [ComAliasName("TelnoTec.FensaraLegendTitleLocation")]
    FensaraLegendTitleLocation KeyTitleLocation { [return: ComAliasName("TelnoTec.FensaraLegendTitleLocation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraLegendTitleLocation")] set; }

    /// <summary>
    /// The "new" modifier hides the inherited Type member so this interface can give it DispId 8 in
    /// its own vtable slot. Calls made through the base interface still reach the base slot.
    /// </summary>
    [DispId(8)]
    [ComAliasName("TelnoTec.FensaraIGraphElementType")]
    new FensaraIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.FensaraIGraphElementType")] get; }

    /// <summary>
    /// The DispIds from 126 onward sit outside the 1 to 118 range used by the other members.
    /// Lookups go by DispId, so the numbers must match the type library and not their position
    /// here.
    /// </summary>
    [ComAliasName("TelnoTec.FensaraLineInterpolation")]
    [DispId(126)]
    FensaraLineInterpolation Interpolation { [return: ComAliasName("TelnoTec.FensaraLineInterpolation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraLineInterpolation")] set; }

    [DispId(127)]
    bool BreakLinesAtMissingValues { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(106)]
    bool CountsAvailable { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(107)]
    bool PointValueLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(108)]
    bool PointPercentLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(109)]
    bool PointCountLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(110)]
    bool AreaPercentLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(111)]
    bool AreaCountLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(112)]
    bool AreaCategoryLabel { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    /// <summary>
    /// Baseline, DateBaseLine and AutoBaseLine are separate COM properties with no coupling
    /// enforced on the .NET side. Any precedence between them is decided by the control.
    /// </summary>
    [DispId(118)]
    double Baseline { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(113)]
    double DateBaseLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(114)]
    bool AutoBaseLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    #endregion
}

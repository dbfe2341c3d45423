/*
 * Declares the COM interface for an area graph element, so managed code can drive an existing COM
 * object through late-bound dispatch or vtable calls. There is no managed implementation: each
 * member is an InternalCall stub that the runtime forwards to the COM object. The object's legend
 * (key) title, frame and description, its per-query area, label and connector sub-objects, and its
 * summary function and parameters all come back as further COM interfaces or values. It extends
 * ISpssIGraphElement, so anything obtained as this type can also be used through that base
 * interface.
 */
namespace TelnoTec;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// ComImport with this Guid is what lets a cast from a runtime callable wrapper succeed through
/// QueryInterface, so the Guid must match the COM type exactly.
/// </summary>
[ComImport]
[TypeLibType((short)4160)]
[Guid("70779009-F6F6-11D1-9C09-0060975001E5")]
public interface ISpssIGraphAreaElement : ISpssIGraphElement
{
    #region Methods

    /// <summary>
    /// The three key getters take no arguments and hand back interface pointers wrapped as managed
    /// interfaces, so title, frame and description are each reached as separate objects.
    /// </summary>
    [DispId(1)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetKeyTitle();

    [DispId(2)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphFrame GetKeyFrame();

    [DispId(3)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetKeyDescription();

    /// <summary>
    /// The query travels by reference as a VARIANT; when a caller omits it, Type.Missing is passed,
    /// so the COM side sees a not-supplied argument rather than null.
    /// </summary>
    [DispId(101)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphArea GetArea([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(102)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetPointLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(103)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphConnector GetPointLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(104)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetAreaLabel([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    [DispId(105)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphConnector GetAreaLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

    /// <summary>
    /// The function comes back as the enum, while its up to two parameters come back as out
    /// VARIANTs whose types depend on the function chosen.
    /// </summary>
    [DispId(115)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    [return: ComAliasName("TelnoTec.SpssSummaryFunction")]
    SpssSummaryFunction GetSummaryFunction(
        [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam2);

    /// <summary>
    /// Takes the same enum-plus-two-VARIANT shape that GetSummaryFunction returns, so a value read
    /// there can be passed straight back here.
    /// </summary>
    [DispId(116)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    void SetSummaryFunction([In, ComAliasName("TelnoTec.SpssSummaryFunction")] SpssSummaryFunction sumFunc,
        [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object vParam2);

    #endregion

    #region Properties

    /// <summary>
    /// Read-only: only a getter is declared, so assigning Instance from managed code does not
    /// compile.
    /// </summary>
    [DispId(4)]
    int Instance { [MethodImpl(MethodImplOptions.InternalCall)] get; }

    [DispId(5)]
    bool Key { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [ComAliasName("TelnoTec.SpssTextAlign")]
    [DispId(6)]
    SpssTextAlign KeyTitleAlign { [return: ComAliasName("TelnoTec.SpssTextAlign")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssTextAlign")] set; }

    [DispId(7)]
    [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
    SpssLegendTitleLocation KeyTitleLocation { [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssLegendTitleLocation")] set; }

    /// <summary>
    /// The new modifier hides the inherited Type so that calls through this interface use dispatch
    /// id 8 and return SpssIGraphElementType.
    /// </summary>
    [DispId(8)]
    [ComAliasName("TelnoTec.SpssIGraphElementType")]
    new SpssIGraphElementType Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssIGraphElementType")] get; }

    /// <summary>
    /// Late-bound calls find members by DispId, not by source order, so ids such as 126 and 127 may
    /// sit before 106 without harm.
    /// </summary>
    [ComAliasName("TelnoTec.SpssLineInterpolation")]
    [DispId(126)]
    SpssLineInterpolation Interpolation { [return: ComAliasName("TelnoTec.SpssLineInterpolation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssLineInterpolation")] set; }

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
    /// Baseline, DateBaseLine and AutoBaseLine are three separate COM properties with their own
    /// ids; setting one here does not write another through this interface.
    /// </summary>
    [DispId(118)]
    double Baseline { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(113)]
    double DateBaseLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [DispId(114)]
    bool AutoBaseLine { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    #endregion
}

/*
 * Declares the COM interface for a graph axis, letting managed code reach its title, labels, axis
 * line, major and minor grid lines and tick marks as separate COM sub-objects. It also exposes
 * text alignment, label layout and grid-line settings. Every member is a runtime-forwarded stub
 * with no managed body.
 */
namespace TelnoTec;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// The Guid must match the COM axis type, otherwise casting a runtime callable wrapper to this
/// interface fails.
/// </summary>
[ComImport]
[TypeLibType((short)4160)]
[Guid("70778FE9-F6F6-11D1-9C09-0060975001E5")]
public interface ISpssIGraphAxis
{
    #region Methods

    /// <summary>
    /// Title and labels both come back as ISpssIGraphText, so the same text interface serves both
    /// parts.
    /// </summary>
    [DispId(1)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetTitle();

    [DispId(2)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphText GetLabels();

    /// <summary>
    /// The axis line and both grid lines share ISpssIGraphLine, so the same line settings apply to
    /// each of them.
    /// </summary>
    [DispId(3)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphLine GetLine();

    [DispId(4)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphLine GetMajorGridLine();

    [DispId(5)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphLine GetMinorGridLine();

    /// <summary>
    /// Major and minor ticks each come back as their own ISpssIGraphTick.
    /// </summary>
    [DispId(6)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphTick GetMajorTicks();

    [DispId(7)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    ISpssIGraphTick GetMinorTicks();

    #endregion

    #region Properties

    [ComAliasName("TelnoTec.SpssTextAlign")]
    [DispId(8)]
    SpssTextAlign TitleAlign { [return: ComAliasName("TelnoTec.SpssTextAlign")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssTextAlign")] set; }

    [ComAliasName("TelnoTec.SpssAxisLabelOrientation")]
    [DispId(9)]
    SpssAxisLabelOrientation LabelOrientation { [return: ComAliasName("TelnoTec.SpssAxisLabelOrientation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssAxisLabelOrientation")] set; }

    [ComAliasName("TelnoTec.SpssAxisLabelFrequency")]
    [DispId(10)]
    SpssAxisLabelFrequency LabelFrequency { [return: ComAliasName("TelnoTec.SpssAxisLabelFrequency")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssAxisLabelFrequency")] set; }

    /// <summary>
    /// GridLines is a plain on/off flag, kept apart from the count and location settings that
    /// follow.
    /// </summary>
    [DispId(12)]
    bool GridLines { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    /// <summary>
    /// Whole-number count, stored through its own dispatch id.
    /// </summary>
    [DispId(13)]
    int NumberOfEvenlySpacedGridLines { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [ComAliasName("TelnoTec.SpssIGraphGridLineLocation")]
    [DispId(14)]
    SpssIGraphGridLineLocation GridLinesLocation { [return: ComAliasName("TelnoTec.SpssIGraphGridLineLocation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.SpssIGraphGridLineLocation")] set; }

    /// <summary>
    /// Read and written as a double; its range is not checked on this side.
    /// </summary>
    [DispId(15)]
    double OffsetFromFramePct { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    #endregion
}

namespace TelnoTec;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

/// <summary>
/// COM import of the chart axis interface, with the same dual, dispatchable binding as the area
/// element. Declaration order defines the vtable slots, so members must stay in type library order.
/// </summary>
[ComImport]
[TypeLibType((short)4160)]
[Guid("70778FE9-F6F6-11D1-9C09-0060975001E5")]
public interface IFensaraIGraphAxis
{
    #region Methods

    /// <summary>
    /// Each getter returns a COM interface that wraps a sub-object of the axis. The returned
    /// runtime callable wrapper holds a reference, so long-lived callers may need to release it
    /// explicitly.
    /// </summary>
    [DispId(1)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetTitle();

    [DispId(2)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphText GetLabels();

    [DispId(3)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphLine GetLine();

    [DispId(4)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphLine GetMajorGridLine();

    [DispId(5)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphLine GetMinorGridLine();

    [DispId(6)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphTick GetMajorTicks();

    [DispId(7)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall)]
    IFensaraIGraphTick GetMinorTicks();

    #endregion

    #region Properties

    [ComAliasName("TelnoTec.FensaraTextAlign")]
    [DispId(8)]
    FensaraTextAlign TitleAlign { [return: ComAliasName("TelnoTec.FensaraTextAlign")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraTextAlign")] set; }

    [ComAliasName("TelnoTec.FensaraAxisLabelOrientation")]
    [DispId(9)]
    FensaraAxisLabelOrientation LabelOrientation { [return: ComAliasName("TelnoTec.FensaraAxisLabelOrientation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraAxisLabelOrientation")] set; }

    [ComAliasName("TelnoTec.FensaraAxisLabelFrequency")]
    [DispId(10)]
    FensaraAxisLabelFrequency LabelFrequency { [return: ComAliasName("TelnoTec.FensaraAxisLabelFrequency")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraAxisLabelFrequency")] set; }

    /// <summary>
    /// DispId 11 is not declared in this interface. Number 12 follows 10, so nothing can be
    /// inferred from sequential numbering.
    /// </summary>
    [DispId(12)]
    bool GridLines { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    /// <summary>
    /// A plain int passed straight through to the control. Nothing on the .NET side rejects zero or
    /// negative counts.
    /// </summary>
    [DispId(13)]
    int NumberOfEvenlySpacedGridLines { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    [ComAliasName("TelnoTec.FensaraIGraphGridLineLocation")]
    [DispId(14)]
    FensaraIGraphGridLineLocation GridLinesLocation { [return: ComAliasName("TelnoTec.FensaraIGraphGridLineLocation")] [MethodImpl(MethodImplOptions.InternalCall)] get;[MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("TelnoTec.FensaraIGraphGridLineLocation")] set; }

    /// <summary>
    /// A double passed unchanged to the control. The name suggests a percentage, but no range is
    /// enforced by this declaration.
    /// </summary>
    [DispId(15)]
    double OffsetFromFramePct { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

    #endregion
}

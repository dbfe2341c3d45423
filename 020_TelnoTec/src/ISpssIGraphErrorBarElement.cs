/*
 * Describes the native error-bar graph element as a ComImport interface whose members the runtime
 * implements by forwarding each call to the COM object. Key members return the legend title, frame
 * and description parts and toggle Key. Element-specific members fetch line, symbol and label
 * parts by an optional query, read and set the summary function, and adjust shape, sizing,
 * direction and label placement. Argument and return types cross into native code as the
 * marshaling attributes direct, not through ordinary .NET conversions.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace TelnoTec
{
    /// <summary>
    /// Declaration order fixes the vtable slots the runtime calls, and DispIds do not: 118 and 119
    /// are declared before 107. Moving any member shifts every slot after it and sends calls to the
    /// wrong native method.
    /// </summary>
    [TypeLibType((short) 0x1040)]
    [ComImport()]
    [Guid("70778FF4-F6F6-11D1-9C09-0060975001E5")]
    public interface ISpssIGraphErrorBarElement : ISpssIGraphElement
    {
        /// <summary>
        /// Each key part comes back as a COM interface pointer wrapped for .NET, not as a value.
        /// </summary>
        [DispId(1)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetKeyTitle();
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();

        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetKeyDescription();

        /// <summary>
        /// Instance can only be read, while Key has both a getter and a setter under the same
        /// DispId.
        /// </summary>
        [DispId(4)] int Instance { [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; } 
        [DispId(5)] bool Key { [DispId(5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        
        /// <summary>
        /// ComAliasName records the type library's name for the enum, so tools can map the value
        /// back to its native type; the value itself travels as the enum's integer.
        /// </summary>
        [DispId(6)]
        [ComAliasName("TelnoTec.SpssTextAlign")]
        SpssTextAlign KeyTitleAlign { [DispId(6)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [DispId(6)] [param: In] [param: ComAliasName("TelnoTec.SpssTextAlign")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }  
        
        [DispId(7)]
        [ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation { [DispId(7)] [return: ComAliasName("TelnoTec.SpssLegendTitleLocation")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(7)] [param: In] [param: ComAliasName("TelnoTec.SpssLegendTitleLocation")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        [DispId(8)]
        [ComAliasName("TelnoTec.SpssIGraphElementType")]
        SpssIGraphElementType Type { [return: ComAliasName("TelnoTec.SpssIGraphElementType")] [DispId(8)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; } 
        
        /// <summary>
        /// pQuery is passed as a VARIANT by reference, so the native side can write back into it.
        /// Optional lets C# callers leave the argument out, which C# allows for ref parameters on
        /// COM methods.
        /// </summary>
        [DispId(101)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphLine GetLine([In, MarshalAs(UnmanagedType.Struct), Optional] ref object pQuery);

        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphSymbol GetSymbol([In, MarshalAs(UnmanagedType.Struct), Optional] ref object pQuery);

        [DispId(103)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetCountLabel([In, MarshalAs(UnmanagedType.Struct), Optional] ref object pQuery);

        /// <summary>
        /// Each connector comes from its own call, taking the same kind of query as the matching
        /// label getter.
        /// </summary>
        [DispId(104)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphConnector GetCountLabelConnector([In, MarshalAs(UnmanagedType.Struct), Optional] ref object pQuery);

        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        ISpssIGraphText GetMeanLabel([In, MarshalAs(UnmanagedType.Struct), Optional] ref object pQuery);

        [DispId(106)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ISpssIGraphConnector GetMeanLabelConnector([In, Optional, MarshalAs(UnmanagedType.Struct)] ref object pQuery);

        /// <summary>
        /// The summary function comes back as the return value, and its two extra parameters come
        /// back in out VARIANTs. These match the two optional inputs of SetSummaryFunction, so
        /// values read here can be passed back unchanged.
        /// </summary>
        [DispId(118)]
        [TypeLibFunc(0x40)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("TelnoTec.SpssSummaryFunction")]
        SpssSummaryFunction GetSummaryFunction([Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam1, [Optional, MarshalAs(UnmanagedType.Struct)] out object pvParam2);

        /// <summary>
        /// vParam1 and vParam2 are passed by value as VARIANTs; because they are Optional, a caller
        /// can supply only sumFunc.
        /// </summary>
        [DispId(119)]
        [TypeLibFunc(0x40)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetSummaryFunction([In, ComAliasName("TelnoTec.SpssSummaryFunction")] SpssSummaryFunction sumFunc, [Optional, MarshalAs(UnmanagedType.Struct), In] object vParam1, [Optional, MarshalAs(UnmanagedType.Struct), In] object vParam2);

        /// <summary>
        /// The lowercase name is used as declared. Like the other settable enum properties below,
        /// its getter and setter share one DispId, and the setter's In attribute sends the value
        /// only toward the native element.
        /// </summary>
        [DispId(107)]
        [ComAliasName("TelnoTec.SpssErrorBarDirection")]
        SpssErrorBarDirection direction { [return: ComAliasName("TelnoTec.SpssErrorBarDirection")] [DispId(107)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(107)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [param: ComAliasName("TelnoTec.SpssErrorBarDirection")] set; }

        [DispId(108)]
        [ComAliasName("TelnoTec.SpssErrorBarShape")]
        SpssErrorBarShape Shape { [return: ComAliasName("TelnoTec.SpssErrorBarShape")] [DispId(108)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(108)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [param: ComAliasName("TelnoTec.SpssErrorBarShape")] set; }

        [DispId(109)]
        [ComAliasName("TelnoTec.SpssBaseShape3DConst")]
        SpssBaseShape3DConst CapShape3D { [DispId(109)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("TelnoTec.SpssBaseShape3DConst")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [param: ComAliasName("TelnoTec.SpssBaseShape3DConst")] [DispId(109)] set; }
        
        /// <summary>
        /// The size percentages are plain doubles, and the interface applies no range check before
        /// passing them on.
        /// </summary>
        [DispId(110)]
        double WidthPercent { [DispId(110)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(110)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        [DispId(111)]
        double DepthPercent { [DispId(111)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(111)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        [DispId(112)]
        double ClusterWidthPercent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(112)] get; [DispId(112)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        [DispId(113)]
        double ClusterDepthPercent { [DispId(113)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(113)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 

        [DispId(114)]
        [ComAliasName("TelnoTec.SpssErrorBarRepresentation")]
        SpssErrorBarRepresentation Representation { [return: ComAliasName("TelnoTec.SpssErrorBarRepresentation")] [DispId(114)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(114)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: ComAliasName("TelnoTec.SpssErrorBarRepresentation")] set; } 

        /// <summary>
        /// Multiplier is also an unchecked double, sent to the native element exactly as given.
        /// </summary>
        [DispId(115)]
        double Multiplier { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(115)] get; [DispId(115)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// MeanLabelLocation and CountLabelLocation use different enum types, so a value of one
        /// cannot be assigned to the other without a cast.
        /// </summary>
        [DispId(116)]
        [ComAliasName("TelnoTec.SpssPointLabelLocation")]
        SpssPointLabelLocation MeanLabelLocation { [DispId(116)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("TelnoTec.SpssPointLabelLocation")] get; [param: In] [param: ComAliasName("TelnoTec.SpssPointLabelLocation")] [DispId(116)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 

        [DispId(117)]
        [ComAliasName("TelnoTec.SpssErrorBarCountLabelLocation")]
        SpssErrorBarCountLabelLocation CountLabelLocation { [return: ComAliasName("TelnoTec.SpssErrorBarCountLabelLocation")] [DispId(117)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [param: ComAliasName("TelnoTec.SpssErrorBarCountLabelLocation")] [DispId(117)] set; }
    }
}

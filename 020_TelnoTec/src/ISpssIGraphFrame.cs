/*
 * Maps the native graph frame, an area with fill and border, onto a ComImport interface whose
 * getters and setters call the COM object directly. Fill members set colors, fill type, pattern,
 * gradient and texture. Border members set color, style, weight and transparency, and Show and
 * FrameOn are separate flags. Declaration order fixes the vtable slots, so the DispId 1 to 11
 * members must stay ahead of FrameOn.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace TelnoTec
{
    [ComImport()]
    [TypeLibType((short) 0x1040)]
    [Guid("70778FE1-F6F6-11D1-9C09-0060975001E5")]
    public interface ISpssIGraphFrame : ISpssIGraphArea
    {
        /// <summary>
        /// Colors travel as plain ints, and the interface does not interpret how they are packed.
        /// </summary>
        [DispId(1)]
        int ForegroundColor { [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(1)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; } 
        [DispId(2)]
        int BackgroundColor { [DispId(2)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(2)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        
        [DispId(3)]
        [ComAliasName("TelnoTec.SpssFillType")]
        SpssFillType FillType { [return: ComAliasName("TelnoTec.SpssFillType")] [DispId(3)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(3)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: ComAliasName("TelnoTec.SpssFillType")] set; }
        
        /// <summary>
        /// FillPattern is marshaled as a BSTR, so each set copies the .NET string into a native
        /// string and each get builds a new managed string.
        /// </summary>
        [DispId(4)]
        string FillPattern { [return: MarshalAs(UnmanagedType.BStr)] [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: MarshalAs(UnmanagedType.BStr)] [DispId(4)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        
        [ComAliasName("TelnoTec.SpssGradientStyle")]
        [DispId(5)]
        SpssGradientStyle GradientStyle { [return: ComAliasName("TelnoTec.SpssGradientStyle")] [DispId(5)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: ComAliasName("TelnoTec.SpssGradientStyle")] [param: In] [DispId(5)] set; } 
        
        /// <summary>
        /// TextureName uses the same BSTR marshaling, paying a string copy in each direction.
        /// </summary>
        [DispId(6)]
        string TextureName { [return: MarshalAs(UnmanagedType.BStr)] [DispId(6)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In] [DispId(6)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.BStr)] set; }
        
        [DispId(7)]
        int BorderColor { [DispId(7)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(7)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        /// <summary>
        /// BorderStyle is a raw int rather than an enum, so no type alias ties it to a named set of
        /// values.
        /// </summary>
        [DispId(8)]
        int BorderStyle { [DispId(8)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(8)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        [DispId(9)]
        double BorderWeight { [DispId(9)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(9)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; } 
        [DispId(10)]
        bool BorderTransparent { [DispId(10)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(10)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; } 
        /// <summary>
        /// Show and FrameOn have separate DispIds (11 and 101), and nothing in the interface links
        /// one to the other.
        /// </summary>
        [DispId(11)]
        bool Show { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(11)] get; [param: In] [DispId(11)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
        
        /// <summary>
        /// FrameOn is the only member numbered from 101 up, so it must stay last to keep its vtable
        /// slot after the eleven members above.
        /// </summary>
        [DispId(101)]
        bool FrameOn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(101)] get; [param: In] [DispId(101)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; } 
    }
}

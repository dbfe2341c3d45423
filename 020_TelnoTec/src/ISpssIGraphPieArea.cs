/*
 * Declares a COM interface for the look of a pie area: its fill, border, visibility and explode
 * settings, which managed callers read and write on an object outside the runtime. The runtime's
 * COM interop layer forwards every call, and no member has a managed body. A caller can reach this
 * interface by casting the ISpssIGraphArea that the panels interface's GetArea returns, and the
 * runtime resolves that cast with QueryInterface. The fill, border and Show members use DispIds 1
 * to 11, and Exploded and ExplodePercent use 201 and 202.
 */
namespace TelnoTec
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  
  
  /// <summary>
  /// Flag 4160 makes this a dual, dispatchable interface like the panels interface. It extends
  /// ISpssIGraphArea, so a pie area is reached through the same area interface that GetArea
  /// returns.
  /// </summary>
  [TypeLibType(((short)(4160)))]
  [Guid("70779001-f6f6-11d1-9c09-0060975001e5")]
  [ComImport()]
  public interface ISpssIGraphPieArea : TelnoTec.ISpssIGraphArea
  {
    
    /// <summary>
    /// Colors cross as raw 32-bit integers, and the interop layer does no conversion, so the object
    /// receives the number exactly as given.
    /// </summary>
    [DispId(1)]
    int ForegroundColor
    {
      [DispId(1)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(1)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(2)]
    int BackgroundColor
    {
      [DispId(2)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(2)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// FillType crosses as the underlying integer of SpssFillType under its type-library alias, and
    /// no check against the named values is made on the managed side.
    /// </summary>
    [DispId(3)]
    [ComAliasName("TelnoTec.SpssFillType")]
    TelnoTec.SpssFillType FillType
    {
      [DispId(3)]
      [return: ComAliasName("TelnoTec.SpssFillType")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(3)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssFillType")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// The string is marshaled as a BSTR. The interop layer allocates a new BSTR for the setter,
    /// and for the getter it copies the returned BSTR into a managed string and frees it, so
    /// callers handle no unmanaged memory. A null string is sent as a null BSTR.
    /// </summary>
    [DispId(4)]
    string FillPattern
    {
      [DispId(4)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(4)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(5)]
    [ComAliasName("TelnoTec.SpssGradientStyle")]
    TelnoTec.SpssGradientStyle GradientStyle
    {
      [DispId(5)]
      [return: ComAliasName("TelnoTec.SpssGradientStyle")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(5)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssGradientStyle")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// TextureName is marshaled as a BSTR in the same way as FillPattern.
    /// </summary>
    [DispId(6)]
    string TextureName
    {
      [DispId(6)]
      [return: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(6)]
      [param: In()]
      [param: MarshalAs(UnmanagedType.BStr)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(7)]
    int BorderColor
    {
      [DispId(7)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(7)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// BorderStyle is a bare int with no enum or alias, so there are no named constants on the
    /// managed side for choosing a style.
    /// </summary>
    [DispId(8)]
    int BorderStyle
    {
      [DispId(8)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(8)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// BorderWeight is passed by value as an 8-byte double, and the interop layer changes neither
    /// its value nor its unit.
    /// </summary>
    [DispId(9)]
    double BorderWeight
    {
      [DispId(9)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(9)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// BorderTransparent and Show marshal as VARIANT_BOOL, where true is -1 and false is 0.
    /// </summary>
    [DispId(10)]
    bool BorderTransparent
    {
      [DispId(10)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(10)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(11)]
    bool Show
    {
      [DispId(11)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(11)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// Exploded and ExplodePercent use DispIds 201 and 202, which are separate from the ids 1 to 11
    /// of the fill and border members, so new pie members need ids that clash with neither range.
    /// </summary>
    [DispId(201)]
    bool Exploded
    {
      [DispId(201)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(201)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// ExplodePercent has no managed-side range check, so any double, including a negative one,
    /// reaches the object unchanged.
    /// </summary>
    [DispId(202)]
    double ExplodePercent
    {
      [DispId(202)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(202)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
  }
}

/*
 * Declares a COM interface through which managed code reads and sets the panel layout of a graph
 * object that lives outside the runtime. No member has a managed body: the runtime's COM interop
 * layer forwards each call to the underlying object, which it finds through the Guid. The
 * interface extends ISpssIGraphDataRegion. From the panels object, GetArea leads to an area
 * interface and GetTitles leads to a text interface. Because the interface is dual, the order of
 * the member declarations sets the early-bound slot layout, so reordering or removing members
 * breaks those calls, while late-bound callers find each member by its DispId.
 */
namespace TelnoTec
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  
  
  /// <summary>
  /// The value 4160 is 0x1000 plus 0x40, which are the TypeLibTypeFlags FDispatchable and FDual, so
  /// the object can be called both through its vtable and through IDispatch.
  /// </summary>
  [TypeLibType(((short)(4160)))]
  [Guid("70778fe8-f6f6-11d1-9c09-0060975001e5")]
  [ComImport()]
  public interface ISpssIGraphPanels : TelnoTec.ISpssIGraphDataRegion
  {
    
    /// <summary>
    /// The query goes by reference as a VARIANT, and because it is Optional a C# caller may leave
    /// it out, in which case Type.Missing is passed. The returned pointer is wrapped as
    /// ISpssIGraphArea. Casting it to a derived interface such as ISpssIGraphPieArea makes the
    /// runtime call QueryInterface, and that cast throws InvalidCastException if the object does
    /// not support the derived interface.
    /// </summary>
    [DispId(1)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    TelnoTec.ISpssIGraphArea GetArea([Optional][In, MarshalAs(UnmanagedType.Struct)] ref object pQuery);
    
    /// <summary>
    /// ComAliasName records the type-library name of the enum, but the value crosses as the enum's
    /// underlying integer, so the enum members must match the numbers the object uses.
    /// </summary>
    [DispId(2)]
    [ComAliasName("TelnoTec.SpssOrientation")]
    TelnoTec.SpssOrientation Orientation
    {
      [DispId(2)]
      [return: ComAliasName("TelnoTec.SpssOrientation")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(2)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssOrientation")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// Width, Height and Depth each use one DispId for both accessors, because IDispatch tells a
    /// property get from a put by the kind of invocation and not by the id.
    /// </summary>
    [DispId(3)]
    double Width
    {
      [DispId(3)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      // [param: In()] means the value only flows into the object, and nothing is copied back after
      // the set.
      [DispId(3)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(4)]
    double Height
    {
      [DispId(4)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(4)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(5)]
    double Depth
    {
      [DispId(5)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(5)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// AxisTitlesFacing and AxisLabelsFacing share one enum type but have separate DispIds, so each
    /// is read and written on its own.
    /// </summary>
    [DispId(6)]
    [ComAliasName("TelnoTec.SpssIGraphTextFacing")]
    TelnoTec.SpssIGraphTextFacing AxisTitlesFacing
    {
      [DispId(6)]
      [return: ComAliasName("TelnoTec.SpssIGraphTextFacing")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(6)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssIGraphTextFacing")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(7)]
    [ComAliasName("TelnoTec.SpssIGraphTextFacing")]
    TelnoTec.SpssIGraphTextFacing AxisLabelsFacing
    {
      [DispId(7)]
      [return: ComAliasName("TelnoTec.SpssIGraphTextFacing")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(7)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssIGraphTextFacing")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// Late-bound callers depend on these exact DispIds, so any new member needs an id not already
    /// used in this interface. GetTitles takes no arguments and returns its result wrapped as
    /// ISpssIGraphText.
    /// </summary>
    [DispId(101)]
    [return: MarshalAs(UnmanagedType.Interface)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    TelnoTec.ISpssIGraphText GetTitles();
    
    [DispId(102)]
    [ComAliasName("TelnoTec.SpssItemArrangement")]
    TelnoTec.SpssItemArrangement Arrangement
    {
      [DispId(102)]
      [return: ComAliasName("TelnoTec.SpssItemArrangement")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(102)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssItemArrangement")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// Rows and Columns are plain 32-bit integers with no managed body to check them, so any value,
    /// including zero or a negative number, reaches the object as given.
    /// </summary>
    [DispId(103)]
    int Rows
    {
      [DispId(103)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(103)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(104)]
    int Columns
    {
      [DispId(104)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(104)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// In COM interop, a bool member marshals by default as a VARIANT_BOOL, where true is -1 and
    /// false is 0, and not as a 4-byte BOOL.
    /// </summary>
    [DispId(105)]
    bool Titles
    {
      [DispId(105)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(105)]
      [param: In()]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    /// <summary>
    /// VariablesInTitles and ValuesInTitles cross as the underlying integers of their aliased
    /// enums, following the same rule as Orientation.
    /// </summary>
    [DispId(106)]
    [ComAliasName("TelnoTec.SpssIGraphPanelTitleVariable")]
    TelnoTec.SpssIGraphPanelTitleVariable VariablesInTitles
    {
      [DispId(106)]
      [return: ComAliasName("TelnoTec.SpssIGraphPanelTitleVariable")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(106)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssIGraphPanelTitleVariable")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
    
    [DispId(107)]
    [ComAliasName("TelnoTec.SpssIGraphPanelTitleValue")]
    TelnoTec.SpssIGraphPanelTitleValue ValuesInTitles
    {
      [DispId(107)]
      [return: ComAliasName("TelnoTec.SpssIGraphPanelTitleValue")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      get;
      [DispId(107)]
      [param: In()]
      [param: ComAliasName("TelnoTec.SpssIGraphPanelTitleValue")]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      set;
    }
  }
}

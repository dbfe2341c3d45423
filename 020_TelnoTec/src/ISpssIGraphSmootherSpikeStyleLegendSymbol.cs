/*
 * Declares the COM interop interfaces through which managed code reads and changes graph objects
 * owned by an external COM server: a smoother element, a spike element, the spike connector both
 * of them return, a style legend and a symbol. Every interface is ComImport and dual, so the
 * runtime supplies all method bodies and dispatches each call through the vtable slot given by its
 * declaration order, while the DispIds serve late-bound IDispatch callers. The element and legend
 * getters return further interface pointers, which the runtime wraps, and callers then set
 * properties on them. For example, GetSpike on either element yields an ISpssIGraphSpike whose
 * markers, colour and weight can be changed. Enum-typed members carry ComAliasName, so their
 * type-library alias is kept while the value crosses the boundary as an integer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TelnoTec
{
	#region Interfaces
	#region ISpssIGraphSmootherElement Interface
	/// <summary>
	/// Exposes the properties and methods of an ISpssIGraphSmootherElement.</summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("70778FF9-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphSmootherElement : ISpssIGraphElement
	{
		#region Methods
		/// <summary>
		/// No body is written because InternalCall with MethodCodeType.Runtime tells the runtime to
		/// route the call to the COM object. The returned pointer is marshalled as an interface and
		/// wrapped for managed use.
		/// </summary>
		[DispId(1)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetKeyTitle();

		/// <summary>
		/// The key frame comes back as its own COM interface, so changes made through it act on the
		/// server-side object.
		/// </summary>
		[DispId(2)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphFrame GetKeyFrame();

		/// <summary>
		/// Returns a second text object, separate from the key title, so the two can be styled
		/// independently.
		/// </summary>
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetKeyDescription();

		/// <summary>
		/// Getter only, so this property takes one vtable slot rather than two. Adding a setter
		/// would move every slot after it.
		/// </summary>
		[DispId(4)]
		int Instance {[DispId(4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;}

		/// <summary>
		/// Read-write properties take two consecutive slots, get then set, in that order. The
		/// [param:In] on the setter marshals the value one way, into the server.
		/// </summary>
		[DispId(5)]
		bool Key {[DispId(5)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(5)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// ComAliasName records the type-library name of the enum. The value still crosses as the
		/// enum's underlying integer.
		/// </summary>
		[DispId(6)]
		[ComAliasName("TelnoTec.SpssTextAlign")]
		SpssTextAlign KeyTitleAlign {[DispId(6)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssTextAlign")]
			get;[DispId(6)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssTextAlign")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Like KeyTitleAlign, the getter and setter both carry the alias so that the typed value
		/// survives the round trip.
		/// </summary>
		[DispId(7)]
		[ComAliasName("TelnoTec.SpssLegendTitleLocation")]
		SpssLegendTitleLocation KeyTitleLocation {[DispId(7)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			get;[DispId(7)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Read-only, like Instance. The element kind can be queried but not changed through this
		/// interface.
		/// </summary>
		[DispId(8)]
		[ComAliasName("TelnoTec.SpssIGraphElementType")]
		SpssIGraphElementType Type {[DispId(8)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssIGraphElementType")]
			get;}

		/// <summary>
		/// DispIds jump from 8 to 101 here. The low numbers repeat members shared with
		/// ISpssIGraphElement, which .NET does not lay out in the vtable of a derived ComImport
		/// interface, so they are declared again here in the same order.
		/// </summary>
		[DispId(101)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphArea GetSurface(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		/// <summary>
		/// pQuery is an object marshalled as a VARIANT (UnmanagedType.Struct) and passed by
		/// reference. Optional marks it as omittable for callers that honour type-library optional
		/// arguments.
		/// </summary>
		[DispId(102)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphLine GetLine(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		/// <summary>
		/// The vtable slot follows declaration order, not DispId. DispId 108 therefore sits
		/// directly after GetLine, and moving it next to 109 would break early-bound calls.
		/// </summary>
		[DispId(108)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphSpike GetSpike(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		#endregion
		#region Properties
		/// <summary>
		/// The kernel setting crosses as the integer value of SpssSmootherKernelType.
		/// </summary>
		[DispId(103)]
		[ComAliasName("TelnoTec.SpssSmootherKernelType")]
		SpssSmootherKernelType Kernel {[DispId(103)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssSmootherKernelType")]
			get;[DispId(103)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssSmootherKernelType")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// A double multiplier passed by value in both directions. No range check is made on the
		/// managed side, so any limit is up to the server.
		/// </summary>
		[DispId(104)]
		double BandwidthX1Multiplier {[DispId(104)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(104)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// DispId 109 is declared between 104 and 105 on purpose: this position, not the number,
		/// fixes its vtable slot.
		/// </summary>
		[DispId(109)]
		double BandwidthX2Multiplier {[DispId(109)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(109)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// COM booleans are marshalled to and from the managed bool. The interplay with the two
		/// multipliers is not defined here.
		/// </summary>
		[DispId(105)]
		bool UseSameBandwidth {[DispId(105)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(105)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Another plain bool read-write pair, occupying two vtable slots.
		/// </summary>
		[DispId(106)]
		bool Total {[DispId(106)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(106)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Last member of the interface, so new members can only be appended after it without
		/// shifting existing slots.
		/// </summary>
		[DispId(107)]
		bool Subgroups {[DispId(107)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(107)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		#endregion
	}
	#endregion	//ISpssIGraphSmootherElement
	#region ISpssIGraphSpike Interface
	/// <summary>
	/// Exposes the properties and methods of an ISpssIGraphSpike.</summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("7077900A-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphSpike : ISpssIGraphConnector
	{
		#region Properties
		/// <summary>
		/// Like the other element interfaces, this redeclares the members shared with
		/// ISpssIGraphConnector at DispIds 1 to 4 ahead of its own, in the same order.
		/// </summary>
		[DispId(1)]
		bool Show {[DispId(1)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(1)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The colour is a 32-bit int, and its encoding is defined by the server.
		/// </summary>
		[DispId(2)]
		int color {[DispId(2)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(2)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Style is a raw int here, not an aliased enum, so the managed side does no typing of its
		/// values.
		/// </summary>
		[DispId(3)]
		int style {[DispId(3)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(3)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Line weight crosses as a double.
		/// </summary>
		[DispId(4)]
		double weight {[DispId(4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(4)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// DispIds 101 and 102 begin the spike's own members after the four shared ones. Their
		/// vtable slots follow the shared block.
		/// </summary>
		[DispId(101)]
		int FromMarker {[DispId(101)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(101)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// An int marker index or code, passed as-is with no managed-side validation.
		/// </summary>
		[DispId(102)]
		int ToMarker {[DispId(102)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(102)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		#endregion
	}
	#endregion	//ISpssIGraphSpike
	#region ISpssIGraphSpikeElement Interface
	/// <summary>
	/// Exposes the properties and methods of an ISpssIGraphSpikeElement.</summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("7077900D-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphSpikeElement : ISpssIGraphElement
	{
		#region Methods
		/// <summary>
		/// Same shared key members as ISpssIGraphSmootherElement, with the same DispIds 1 to 8.
		/// Both lists must keep the order of ISpssIGraphElement.
		/// </summary>
		[DispId(1)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetKeyTitle();

		/// <summary>
		/// The declaration order here must match ISpssIGraphSmootherElement's first eight members
		/// for the slots to line up.
		/// </summary>
		[DispId(2)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphFrame GetKeyFrame();

		/// <summary>
		/// Returns a text interface distinct from GetKeyTitle.
		/// </summary>
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetKeyDescription();

		/// <summary>
		/// Read-only, as in the smoother element, so it takes one slot.
		/// </summary>
		[DispId(4)]
		int Instance {[DispId(4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;}

		/// <summary>
		/// Getter and setter occupy consecutive slots in this order.
		/// </summary>
		[DispId(5)]
		bool Key {[DispId(5)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(5)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The enum crosses as its integer value, with its alias recorded.
		/// </summary>
		[DispId(6)]
		[ComAliasName("TelnoTec.SpssTextAlign")]
		SpssTextAlign KeyTitleAlign {[DispId(6)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssTextAlign")]
			get;[DispId(6)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssTextAlign")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The same alias pattern as KeyTitleAlign.
		/// </summary>
		[DispId(7)]
		[ComAliasName("TelnoTec.SpssLegendTitleLocation")]
		SpssLegendTitleLocation KeyTitleLocation {[DispId(7)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			get;[DispId(7)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Read-only element kind.
		/// </summary>
		[DispId(8)]
		[ComAliasName("TelnoTec.SpssIGraphElementType")]
		SpssIGraphElementType Type {[DispId(8)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssIGraphElementType")]
			get;}

		/// <summary>
		/// Unlike the smoother, where GetSpike has DispId 108, here it is 101. DispIds are per
		/// interface, so the same method name can carry different numbers.
		/// </summary>
		[DispId(101)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphSpike GetSpike(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		#endregion
		#region Properties
		/// <summary>
		/// Read-write, and typed through the SpssSpikeTypes alias.
		/// </summary>
		[DispId(102)]
		[ComAliasName("TelnoTec.SpssSpikeTypes")]
		SpssSpikeTypes SpikeType {[DispId(102)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssSpikeTypes")]
			get;[DispId(102)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssSpikeTypes")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		#endregion
	}
	#endregion	//ISpssIGraphSpikeElement
	#region ISpssIGraphStyleLegend Interface
	/// <summary>
	/// Exposes the properties and methods of an ISpssIGraphStyleLegend.</summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("70778FEC-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphStyleLegend : ISpssIGraphLegend
	{
		#region Methods
		/// <summary>
		/// DispIds 1 to 12 repeat the members of ISpssIGraphLegend, and the legend's own
		/// members begin at 101.
		/// </summary>
		[DispId(1)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetTitle();

		/// <summary>
		/// Unlike GetTitle, this getter takes a VARIANT query by reference.
		/// </summary>
		[DispId(2)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphText GetLabels(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		/// <summary>
		/// The frame getter accepts the same optional VARIANT query.
		/// </summary>
		[DispId(3)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphFrame GetFrame(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		/// <summary>
		/// Returns the swatch as an area interface, selected by the optional query.
		/// </summary>
		[DispId(4)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphArea GetSwatchItem(
			[MarshalAs(UnmanagedType.Struct), Optional, In] ref object pQuery);

		/// <summary>
		/// Takes no query, so one symbol object is returned for the legend's symbol item.
		/// </summary>
		[DispId(5)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphSymbol GetSymbolItem();

		/// <summary>
		/// Returns a line interface with no query parameter.
		/// </summary>
		[DispId(6)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphLine GetLineItem();

		/// <summary>
		/// For the dot-line item, the line part and the symbol part are fetched by two separate
		/// calls.
		/// </summary>
		[DispId(7)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphLine GetDotLineItemLine();

		/// <summary>
		/// This call returns the symbol part of that same dot-line item.
		/// </summary>
		[DispId(8)]
		[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] ISpssIGraphSymbol GetDotLineItemSymbol();

		#endregion
		#region Properties
		/// <summary>
		/// Attribute order on a member does not matter. The slot comes from the member's position
		/// in the declaration.
		/// </summary>
		[ComAliasName("TelnoTec.SpssTextAlign")]
		[DispId(9)]
		SpssTextAlign TitleAlign {[DispId(9)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssTextAlign")]
			get;[DispId(9)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssTextAlign")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Both accessors repeat the alias so that the value marshals as the enum type.
		/// </summary>
		[ComAliasName("TelnoTec.SpssLegendTitleLocation")]
		[DispId(10)]
		SpssLegendTitleLocation TitleLocation {[DispId(10)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			get;[DispId(10)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssLegendTitleLocation")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Item arrangement uses its own enum alias.
		/// </summary>
		[ComAliasName("TelnoTec.SpssItemArrangement")]
		[DispId(11)]
		SpssItemArrangement ItemArrangement {[DispId(11)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssItemArrangement")]
			get;[DispId(11)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssItemArrangement")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The last of the twelve members at DispIds 1 to 12.
		/// </summary>
		[DispId(12)]
		bool ItemsSameHeight {[DispId(12)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(12)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// SwatchSize is an int, and its unit is not stated here.
		/// </summary>
		[DispId(101)]
		int SwatchSize {[DispId(101)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(101)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The final member of the legend interface. Any additions go after it so that existing
		/// slots keep their positions.
		/// </summary>
		[ComAliasName("TelnoTec.SpssSwatchType")]
		[DispId(102)]
		SpssSwatchType SwatchType {[DispId(102)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:ComAliasName("TelnoTec.SpssSwatchType")]
			get;[DispId(102)]
			[param:In]
			[param:ComAliasName("TelnoTec.SpssSwatchType")]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		#endregion
	}
	#endregion	//ISpssIGraphStyleLegend
	#region ISpssIGraphSymbol Interface
	/// <summary>
	/// Exposes the properties and methods of an ISpssIGraphSymbol.</summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("70778FE2-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphSymbol
	{
		#region Properties
		/// <summary>
		/// This interface declares no base, so DispIds 1 to 6 are its own members and nothing is
		/// redeclared.
		/// </summary>
		[DispId(1)]
		bool Show {[DispId(1)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(1)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The colour is a 32-bit int, as on the spike.
		/// </summary>
		[DispId(2)]
		int color {[DispId(2)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(2)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// Unlike the spike's int style, the symbol size is a double.
		/// </summary>
		[DispId(3)]
		double size {[DispId(3)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(3)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// The font name is marshalled as a BSTR in both directions. The runtime allocates and
		/// frees the COM string.
		/// </summary>
		[DispId(4)]
		string FontName {[DispId(4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			[return:MarshalAs(UnmanagedType.BStr)]
			get;[DispId(4)]
			[param:In]
			[param:MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// CharSet is a 16-bit short, matching a COM short.
		/// </summary>
		[DispId(5)]
		short CharSet {[DispId(5)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(5)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		/// <summary>
		/// An int selecting the glyph used as the symbol, interpreted together with FontName and
		/// CharSet by the server.
		/// </summary>
		[DispId(6)]
		int StyleChar {[DispId(6)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			get;[DispId(6)]
			[param:In]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
			set;}

		#endregion
	}
	#endregion	//ISpssIGraphSymbol
	#endregion	//Interfaces
}

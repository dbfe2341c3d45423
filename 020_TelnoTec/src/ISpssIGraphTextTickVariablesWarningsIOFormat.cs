/*
 * Declares .NET views of COM interfaces and enums so managed code can control text elements, tick
 * marks, variable-to-slot assignment, warning lists and input/output formats on a COM server. Each
 * interface is a ComImport dual interface whose members are InternalCall stubs; the runtime
 * forwards them to the wrapped COM object, and each DispId names the member for late-bound
 * callers. Objects reach each other through members: a text element's DisplayFormat yields an
 * ISpssIOFormat, and the variables manager hands out ISpssIGraphDimension objects per slot. Enum
 * values cross the boundary as plain integers fixed by declaration order.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TelnoTec
{
	/// <summary>
	/// The fill, border and visibility members at DispIds 1 to 11 come before the font and
	/// alignment members. A ComImport interface's vtable follows declaration order, so reordering,
	/// removing or inserting members here shifts every later slot and breaks early-bound calls.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual), Guid("70778FE5-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphText : ISpssIGraphArea
	{
		[DispId(1)]
		int ForegroundColor { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(2)]
		int BackgroundColor { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[ComAliasName("TelnoTec.SpssFillType"), DispId(3)]
		SpssFillType FillType { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssFillType")] get; [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssFillType")] set; }

		/// <summary>
		/// Strings are marshaled as COM BSTRs both ways, so the interop layer allocates and frees
		/// the native copies on each get and set.
		/// </summary>
		[DispId(4)]
		string FillPattern { [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[ComAliasName("TelnoTec.SpssGradientStyle"), DispId(5)]
		SpssGradientStyle GradientStyle { [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssGradientStyle")] get; [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssGradientStyle")] set; }

		[DispId(6)]
		string TextureName { [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(7)]
		int BorderColor { [DispId(7), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(7), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(8)]
		int BorderStyle { [DispId(8), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(8), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(9)]
		double BorderWeight { [DispId(9), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(9), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(10)]
		bool BorderTransparent { [DispId(10), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(10), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(11)]
		bool Show { [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		/// <summary>
		/// This member is separate from ForegroundColor at DispId 1, since it has its own dispatch
		/// entry.
		/// </summary>
		[DispId(102)]
		int color { [DispId(102), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(102), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(103)]
		bool Italic { [DispId(103), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(103), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(104)]
		string FontName { [DispId(104), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(104), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(105)]
		short CharSet { [DispId(105), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(105), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(106)]
		double FontSize { [DispId(106), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(106), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(107)]
		double FontWeight { [DispId(107), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(107), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		/// <summary>
		/// The value is marshaled as a COM interface pointer, so the getter returns a runtime
		/// callable wrapper around the server's format object rather than a managed object.
		/// </summary>
		[DispId(108)]
		ISpssIOFormat DisplayFormat { [DispId(108), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(108), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

		[DispId(110)]
		bool Underline { [DispId(110), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(110), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[ComAliasName("TelnoTec.SpssTextAlign"), DispId(111)]
		SpssTextAlign HAlign { [DispId(111), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [DispId(111), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssTextAlign")] set; }

		[ComAliasName("TelnoTec.SpssTextAlign"), DispId(112)]
		SpssTextAlign VAlign { [DispId(112), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssTextAlign")] get; [DispId(112), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssTextAlign")] set; }

		[ComAliasName("TelnoTec.SpssTextJustify"), DispId(113)]
		SpssTextJustify Justify { [DispId(113), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssTextJustify")] get; [DispId(113), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssTextJustify")] set; }

		[ComAliasName("TelnoTec.SpssTextOrientation"), DispId(114)]
		SpssTextOrientation Orientation { [DispId(114), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssTextOrientation")] get; [DispId(114), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssTextOrientation")] set; }

		[DispId(115)]
		bool FrameOn { [DispId(115), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(115), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
	}

	/// <summary>
	/// A small dual interface with five settings. Its enum-typed members carry ComAliasName so the
	/// type library alias survives the import.
	/// </summary>
	[ComImport, Guid("70778FE6-F6F6-11D1-9C09-0060975001E5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	public interface ISpssIGraphTick
	{
		[DispId(1)]
		bool Show { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(2)]
		int color { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[ComAliasName("TelnoTec.SpssIGraphTickSize"), DispId(3)]
		SpssIGraphTickSize size { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssIGraphTickSize")] get; [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssIGraphTickSize")] set; }

		[ComAliasName("TelnoTec.SpssIGraphTickLocation"), DispId(4)]
		SpssIGraphTickLocation Location { [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssIGraphTickLocation")] get; [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssIGraphTickLocation")] set; }

		[ComAliasName("TelnoTec.SpssIGraphTickShape"), DispId(5)]
		SpssIGraphTickShape Shape { [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssIGraphTickShape")] get; [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssIGraphTickShape")] set; }
	}

	/// <summary>
	/// DispIds here do not follow declaration order: 6 is the indexer declared further down.
	/// Late-bound calls resolve by DispId and early-bound calls by position, so both the numbers
	/// and the order must stay as written.
	/// </summary>
	[ComImport, Guid("70778FFA-F6F6-11D1-9C09-0060975001E5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	public interface ISpssIGraphVariablesMgr
	{
		/// <summary>
		/// The returned SAFEARRAY arrives as a System.Array whose element type the server chooses,
		/// so callers should check Length and cast elements rather than assume a shape.
		/// </summary>
		[DispId(1), MethodImpl(MethodImplOptions.InternalCall)]
		void GetUnassignedVariables(out Array ppRetVal);

		[DispId(2), MethodImpl(MethodImplOptions.InternalCall)]
		void MoveVariableToSlot([In, MarshalAs(UnmanagedType.BStr)] string varName, [In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot);

		[DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
		void RemoveVariableFromSlot([In, MarshalAs(UnmanagedType.BStr)] string varName, [In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot);

		[DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
		void Swap([In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot1, [In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot2);

		/// <summary>
		/// The optional VARIANT parameter lets C# callers omit the instance; the compiler then
		/// passes Type.Missing, which goes over as a missing-argument VARIANT.
		/// </summary>
		[DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ISpssIGraphDimension GetDimension([In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot, [In, Optional, MarshalAs(UnmanagedType.Struct)] object nInstance);

		/// <summary>
		/// TypeLibFunc value 64 is FHidden, which hides the member from type-library browsers
		/// without changing how it is called.
		/// </summary>
		[DispId(7), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(64)]
		void GetTableVariables(out Array ppRetVal);

		/// <summary>
		/// The result comes back twice: a bool return and an out array, so callers read both rather
		/// than relying on the array alone.
		/// </summary>
		[DispId(8), MethodImpl(MethodImplOptions.InternalCall)]
		bool GetAssigned([In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot, out Array ppRetVal);

		[DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
		bool IsAssigned([In, ComAliasName("TelnoTec.SpssIGraphSlot")] SpssIGraphSlot slot);

		/// <summary>
		/// A parameterized property keyed by variable name. C# reaches it as this[name], and
		/// IndexerName gives it the name Categorical for languages that call indexed properties by
		/// name.
		/// </summary>
		[DispId(6), IndexerName("Categorical")]
		bool this[[In, MarshalAs(UnmanagedType.BStr)] string varName]
		{
			[DispId(6), MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[DispId(6), MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		/// <summary>
		/// SpecialName marks this as the getter of a read-only indexed property that C# cannot
		/// declare by name, so C# code calls it as an ordinary method.
		/// </summary>
		[DispId(10), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
		bool get_BuiltIn([In, MarshalAs(UnmanagedType.BStr)] string varName);
	}

	/// <summary>
	/// FNonExtensible means the dispatch interface does not accept members added at run time.
	/// Deriving from IEnumerable lets callers use foreach on the warnings.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("70778FFD-F6F6-11D1-9C09-0060975001E5")]
	public interface ISpssIGraphWarnings : System.Collections.IEnumerable
	{
		/// <summary>
		/// DispId 0 is DISPID_VALUE, which makes this indexer the default member for late-bound
		/// callers. The index base is defined by the server.
		/// </summary>
		[DispId(0)]
		int this[[In] int Index] { [DispId(0), MethodImpl(MethodImplOptions.InternalCall)] get; }

		[DispId(1)]
		int Count { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] get; }

		/// <summary>
		/// This is a second indexed getter with its own DispId, called as a method because of
		/// SpecialName.
		/// </summary>
		[DispId(2), MethodImpl(MethodImplOptions.InternalCall), SpecialName]
		int get_Element([In] int Index);

		/// <summary>
		/// DispId -4 is DISPID_NEWENUM. The custom marshaler wraps the returned IEnumVARIANT as an
		/// IEnumerator, `new` hides the inherited IEnumerable method, and TypeLibFunc value 1 marks
		/// it restricted.
		/// </summary>
		[DispId(-4), TypeLibFunc(1), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
		new System.Collections.IEnumerator GetEnumerator();
	}

	/// <summary>
	/// Type, Width and Decimals are separate properties, so changing a format takes one COM round
	/// trip per property.
	/// </summary>
	[ComImport, Guid("70779003-F6F6-11D1-9C09-0060975001E5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
	public interface ISpssIOFormat
	{
		[ComAliasName("TelnoTec.SpssIOFormatTypes"), DispId(1)]
		SpssIOFormatTypes Type { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("TelnoTec.SpssIOFormatTypes")] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("TelnoTec.SpssIOFormatTypes")] set; }

		[DispId(2)]
		int Width { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

		[DispId(3)]
		int Decimals { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
	}

	/// <summary>
	/// No values are assigned explicitly, so they count up from 0 in declaration order;
	/// cotAsDefined is 0 and cotUnknown is 6. These integers are what the server receives, so
	/// inserting or reordering members changes their meaning.
	/// </summary>
	[Guid("70779006-F6F6-11D1-9C09-0060975001E5")]
	public enum SpssCategoryOrderType
	{
		cotAsDefined,
		cotByName,
		cotByCounts,
		cotByOccurrence,
		cotBySummaryFunction,
		cotUseCustomOrder,
		cotUnknown
	}

	/// <summary>
	/// The values are implicit: spssAxisRange is 0, spssAxisDomain is 1 and spssAxisDomain2 is 2.
	/// </summary>
	[Guid("F2CEF271-CA7F-11D1-9447-00A0C973F2D0")]
	public enum SpssAxisType
	{
		spssAxisRange,
		spssAxisDomain,
		spssAxisDomain2
	}

	/// <summary>
	/// Counting from 0, spssAxisLabelOrientAutomatic is 0 and spssAxisLabelRotated270Degrees is 6.
	/// </summary>
	[Guid("F2CEF274-CA7F-11D1-9447-00A0C973F2D0")]
	public enum SpssAxisLabelOrientation
	{
		spssAxisLabelOrientAutomatic,
		spssAxisLabelHorizontal,
		spssAxisLabelParallelToAxis,
		spssAxisLabelStaggerredInTwoRows,
		spssAxisLabelStaggerredInThreeRows,
		spssAxisLabelRotated90Degrees,
		spssAxisLabelRotated270Degrees
	}

	/// <summary>
	/// Counting from 0, spssAxisLabelFreqAutomatic is 0 and spssAxisLabelEveryThirdCategory is 4.
	/// </summary>
	[Guid("F2CEF278-CA7F-11D1-9447-00A0C973F2D0")]
	public enum SpssAxisLabelFrequency
	{
		spssAxisLabelFreqAutomatic,
		spssAxisLabelNoLabels,
		spssAxisLabelAllCategories,
		spssAxisLabelEveryOtherCategory,
		spssAxisLabelEveryThirdCategory
	}

	/// <summary>
	/// The implicit values are bshp3DRectangular 0, bshp3DRound 1 and bshpTextOnPlane 2.
	/// </summary>
	[Guid("F2CEF296-CA7F-11D1-9447-00A0C973F2D0")]
	public enum SpssBaseShape3DConst
	{
		bshp3DRectangular,
		bshp3DRound,
		bshpTextOnPlane
	}
}

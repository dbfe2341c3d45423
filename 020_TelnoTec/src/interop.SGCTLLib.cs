/*
 * Declares managed views of three COM dual interfaces so C# code can drive graph objects supplied
 * by a COM component: ISpssIGraphElement, ISpssIGraphDotLineElement (which extends it) and
 * ISpssIGraphDimension. The runtime binds each interface to a COM object through the IID in its
 * Guid attribute. Early-bound calls go through vtable slots whose order is simply the declaration
 * order of the members, with every getter and setter taking its own slot, while the DispId numbers
 * serve late-bound IDispatch callers. Members that return ISpssIGraphText, ISpssIGraphLine and
 * similar types hand back further COM objects wrapped for managed use, so moving from an element
 * to its parts is a chain of COM calls. No member uses PreserveSig, so a failure HRESULT from the
 * component is thrown as an exception, and return values come from the method's retval parameter.
 */
namespace TelnoTec
{

    #region ISpssIGraphDimension Interface


    /// <summary>
    /// Methods come before properties here, and that order fixes the vtable layout, not the DispId
    /// numbers. The order runs 103, 104, 121 to 124, then 105 to 120. Inserting, removing or
    /// sorting a member shifts every later slot, so calls would reach the wrong native function.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("70778FFB-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface ISpssIGraphDimension
    {
        /// <summary>
        /// The BSTR returned by the component is copied into a managed string and then freed by the
        /// marshaler. An iTick the component rejects with a failure HRESULT surfaces as an
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(103)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetMajorTickLabel(
            [System.Runtime.InteropServices.In] int iTick);

        /// <summary>
        /// pTitle is copied into a BSTR that the caller owns for the duration of the call and that
        /// the marshaler frees afterward, so the component has to copy the text if it keeps it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(104)]
        void SetMajorTickLabel(
            [System.Runtime.InteropServices.In] int iTick, 
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] 
			string pTitle);

        /// <summary>
        /// The enum crosses as its underlying integer, and the two out parameters come back as
        /// VARIANTs converted to object. Optional only marks them in the metadata, so C# callers
        /// still pass two out variables, and an empty VARIANT arrives as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(121)]
        [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")]
        TelnoTec.SpssSummaryFunction GetSummaryFunction(
            [System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			out object pvParam1,
            [System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			out object pvParam2);

        /// <summary>
        /// Takes the same shape that GetSummaryFunction returns, with each object packed into a
        /// VARIANT. Passing System.Type.Missing for vParam1 or vParam2 sends the COM marker for an
        /// omitted optional argument, while passing null sends an empty VARIANT, which is a
        /// different value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(122)]
        void SetSummaryFunction(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")] 
			TelnoTec.SpssSummaryFunction sumFunc,
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			object vParam1,
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			object vParam2);


        /// <summary>
        /// Exposed as a get/set method pair rather than as a property, and each of the two methods
        /// still takes one vtable slot in declaration order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(123)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetSummarizeByVar();


        [System.Runtime.InteropServices.DispId(124)]
        void SetSummarizeByVar(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] 
			string pVarName);

        /// <summary>
        /// A bool in a COM interface marshals as VARIANT_BOOL by default, with true sent as -1 and
        /// false as 0. The getter and setter share DispId 105 but occupy two consecutive vtable
        /// slots.
        /// </summary>
        [System.Runtime.InteropServices.DispId(105)]
        bool ReverseScale
        {
            [System.Runtime.InteropServices.DispId(105)]
            get;
            [System.Runtime.InteropServices.DispId(105)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// DataMin has only a getter, so it reserves a single slot. The same holds for DataMax, and
        /// assigning either one from C# does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispId(106)]
        double DataMin
        {
            [System.Runtime.InteropServices.DispId(106)]
            get;

        }

        [System.Runtime.InteropServices.DispId(107)]
        double DataMax
        {
            [System.Runtime.InteropServices.DispId(107)]
            get;

        }

        /// <summary>
        /// ScaleMin and ScaleMinAutomatic are independent properties with separate DispIds (108 and
        /// 109). The same pairing repeats for ScaleMax and ScaleMaxAutomatic (110 and 111),
        /// TickInterval and TickIntervalAutomatic (113 and 114), and NumberOfMajorTicks and
        /// NumberOfMajorTicksAutomatic (117 and 118), so each value and its flag are written by
        /// separate COM calls.
        /// </summary>
        [System.Runtime.InteropServices.DispId(108)]
        double ScaleMin
        {
            [System.Runtime.InteropServices.DispId(108)]
            get;
            [System.Runtime.InteropServices.DispId(108)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(109)]
        bool ScaleMinAutomatic
        {
            [System.Runtime.InteropServices.DispId(109)]
            get;
            [System.Runtime.InteropServices.DispId(109)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(110)]
        double ScaleMax
        {
            [System.Runtime.InteropServices.DispId(110)]
            get;
            [System.Runtime.InteropServices.DispId(110)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(111)]
        bool ScaleMaxAutomatic
        {
            [System.Runtime.InteropServices.DispId(111)]
            get;
            [System.Runtime.InteropServices.DispId(111)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// ComAliasName only records the enum's type-library name for tools and has no effect on
        /// marshaling. The value crosses as its underlying integer, so the getter can return an
        /// integer that SpssIGraphTickFormat does not name.
        /// </summary>
        [System.Runtime.InteropServices.DispId(112)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTickFormat")]
        TelnoTec.SpssIGraphTickFormat TickFormat
        {
            [System.Runtime.InteropServices.DispId(112)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTickFormat")]
            get;
            [System.Runtime.InteropServices.DispId(112)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphTickFormat")]
            set;
        }

        [System.Runtime.InteropServices.DispId(113)]
        double TickInterval
        {
            [System.Runtime.InteropServices.DispId(113)]
            get;
            [System.Runtime.InteropServices.DispId(113)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(114)]
        bool TickIntervalAutomatic
        {
            [System.Runtime.InteropServices.DispId(114)]
            get;
            [System.Runtime.InteropServices.DispId(114)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(115)]
        bool TicksStartAtZero
        {
            [System.Runtime.InteropServices.DispId(115)]
            get;
            [System.Runtime.InteropServices.DispId(115)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(116)]
        double TickIndent
        {
            [System.Runtime.InteropServices.DispId(116)]
            get;
            [System.Runtime.InteropServices.DispId(116)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// An int here maps to a 32-bit COM long in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(117)]
        int NumberOfMajorTicks
        {
            [System.Runtime.InteropServices.DispId(117)]
            get;
            [System.Runtime.InteropServices.DispId(117)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(118)]
        bool NumberOfMajorTicksAutomatic
        {
            [System.Runtime.InteropServices.DispId(118)]
            get;
            [System.Runtime.InteropServices.DispId(118)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        /// <summary>
        /// Marshaled as a BSTR both ways. The getter frees the component's BSTR after copying it,
        /// and the setter allocates one that lives only for the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(119)]
        string Title
        {
            [System.Runtime.InteropServices.DispId(119)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(119)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// This is the last member, so its setter holds the final vtable slot of this interface.
        /// New members must be appended after it to keep every earlier slot where native code
        /// expects it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(120)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssCategoryOrderType")]
        TelnoTec.SpssCategoryOrderType CategoryOrderType
        {
            [System.Runtime.InteropServices.DispId(120)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssCategoryOrderType")]
            get;
            [System.Runtime.InteropServices.DispId(120)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssCategoryOrderType")]
            set;
        }
    }

    #endregion

    #region ISpssIGraphDotLineElement Interface


    /// <summary>
    /// COM interop does not lay out inherited members in a derived interface's vtable. The eight
    /// ISpssIGraphElement members are therefore redeclared with new, in the same order and with
    /// DispIds 1 to 8, ahead of this interface's own members. Calls made through this interface use
    /// these redeclarations.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("70778FF2-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface ISpssIGraphDotLineElement : ISpssIGraphElement
    {
        /// <summary>
        /// These redeclarations must match ISpssIGraphElement member for member. Any edit to the
        /// base declarations has to be mirrored here, or every slot from that point onward shifts.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new ISpssIGraphText GetKeyTitle();


        [System.Runtime.InteropServices.DispId(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new ISpssIGraphFrame GetKeyFrame();


        [System.Runtime.InteropServices.DispId(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        new ISpssIGraphText GetKeyDescription();

        /// <summary>
        /// Getter only, as in the base, so one slot is reserved; adding a setter here alone would
        /// push all later slots down by one.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        new int Instance
        {
            [System.Runtime.InteropServices.DispId(4)]
            get;

        }

        [System.Runtime.InteropServices.DispId(5)]
        new bool Key
        {
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
        new TelnoTec.SpssTextAlign KeyTitleAlign
        {
            [System.Runtime.InteropServices.DispId(6)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
            get;
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
            set;
        }

        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        new TelnoTec.SpssLegendTitleLocation KeyTitleLocation
        {
            [System.Runtime.InteropServices.DispId(7)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
            get;
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
            set;
        }

        /// <summary>
        /// This is the last redeclared base member. The slots after it belong to this interface,
        /// starting with GetLine.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphElementType")]
        new TelnoTec.SpssIGraphElementType Type
        {
            [System.Runtime.InteropServices.DispId(8)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphElementType")]
            get;

        }


        /// <summary>
        /// The optional query is passed by reference as a VARIANT, so C# callers must supply a ref
        /// variable. To leave the query out, that variable can hold System.Type.Missing. GetSymbol,
        /// GetDropLine, GetPointLabel, GetPointLabelConnector, GetLineLabel and
        /// GetLineLabelConnector take the same query shape.
        /// </summary>
        [System.Runtime.InteropServices.DispId(101)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphLine GetLine(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        [System.Runtime.InteropServices.DispId(102)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphSymbol GetSymbol(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        /// <summary>
        /// GetDropLine returns the same ISpssIGraphLine type as GetLine but is reached through its
        /// own slot and DispId 103.
        /// </summary>
        [System.Runtime.InteropServices.DispId(103)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphLine GetDropLine(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        [System.Runtime.InteropServices.DispId(104)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetPointLabel(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        [System.Runtime.InteropServices.DispId(105)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphConnector GetPointLabelConnector(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        /// <summary>
        /// Declaration order still decides the slot. GetLineLabel follows GetPointLabelConnector
        /// directly, even though the DispId jumps from 105 to 110.
        /// </summary>
        [System.Runtime.InteropServices.DispId(110)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetLineLabel(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        [System.Runtime.InteropServices.DispId(111)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphConnector GetLineLabelConnector(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			ref object pQuery);


        /// <summary>
        /// Same shape as ISpssIGraphDimension.GetSummaryFunction, but the DispIds differ: 120 and
        /// 121 here versus 121 and 122 there. Late-bound callers must use each interface's own
        /// numbers, and because no shared interface declares these methods, callers cannot handle
        /// both through one type.
        /// </summary>
        [System.Runtime.InteropServices.DispId(120)]
        [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")]
        TelnoTec.SpssSummaryFunction GetSummaryFunction(
            [System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			out object pvParam1,
            [System.Runtime.InteropServices.Out, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			out object pvParam2);


        [System.Runtime.InteropServices.DispId(121)]
        void SetSummaryFunction(
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssSummaryFunction")] 
			TelnoTec.SpssSummaryFunction sumFunc,
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			object vParam1,
            [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] 
			object vParam2);


        /// <summary>
        /// Declared after the summary methods even though its DispId (116) is lower. The properties
        /// with DispIds 116 to 119 therefore occupy the last vtable slots of this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(116)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineInterpolation")]
        TelnoTec.SpssLineInterpolation Interpolation
        {
            [System.Runtime.InteropServices.DispId(116)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineInterpolation")]
            get;
            [System.Runtime.InteropServices.DispId(116)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineInterpolation")]
            set;
        }

        /// <summary>
        /// Crosses as VARIANT_BOOL like the other bool properties, with a getter slot followed by a
        /// setter slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(117)]
        bool BreakLinesAtMissingValues
        {
            [System.Runtime.InteropServices.DispId(117)]
            get;
            [System.Runtime.InteropServices.DispId(117)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(118)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
        TelnoTec.SpssLineLabelLocation PointLabelLocation
        {
            [System.Runtime.InteropServices.DispId(118)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
            get;
            [System.Runtime.InteropServices.DispId(118)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
            set;
        }

        /// <summary>
        /// Uses the same SpssLineLabelLocation enum as PointLabelLocation, but the two are separate
        /// properties (DispIds 118 and 119), each read and written by its own call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(119)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
        TelnoTec.SpssLineLabelLocation LineLabelLocation
        {
            [System.Runtime.InteropServices.DispId(119)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
            get;
            [System.Runtime.InteropServices.DispId(119)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLineLabelLocation")]
            set;
        }
    }

    #endregion

    #region ISpssIGraphElement Interface


    /// <summary>
    /// Common members of a graph element. ISpssIGraphDotLineElement repeats all eight of them in
    /// the same order, so any member that is edited, reordered or added here must be copied there
    /// to keep the derived vtable aligned.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("70778FEF-F6F6-11D1-9C09-0060975001E5")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface ISpssIGraphElement
    {
        /// <summary>
        /// Each of the three Get methods returns an interface pointer wrapped in a runtime callable
        /// wrapper. The wrapper holds a COM reference until it is collected or released with
        /// Marshal.ReleaseComObject.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyTitle();


        [System.Runtime.InteropServices.DispId(2)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();


        [System.Runtime.InteropServices.DispId(3)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyDescription();

        /// <summary>
        /// Read-only int; with no setter only one slot is reserved.
        /// </summary>
        [System.Runtime.InteropServices.DispId(4)]
        int Instance
        {
            [System.Runtime.InteropServices.DispId(4)]
            get;

        }

        /// <summary>
        /// The bool crosses as VARIANT_BOOL, and the getter and setter take consecutive slots under
        /// the single DispId 5.
        /// </summary>
        [System.Runtime.InteropServices.DispId(5)]
        bool Key
        {
            [System.Runtime.InteropServices.DispId(5)]
            get;
            [System.Runtime.InteropServices.DispId(5)]
            [param: System.Runtime.InteropServices.In]
            set;
        }

        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
        TelnoTec.SpssTextAlign KeyTitleAlign
        {
            [System.Runtime.InteropServices.DispId(6)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
            get;
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssTextAlign")]
            set;
        }

        [System.Runtime.InteropServices.DispId(7)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
        TelnoTec.SpssLegendTitleLocation KeyTitleLocation
        {
            [System.Runtime.InteropServices.DispId(7)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
            get;
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssLegendTitleLocation")]
            set;
        }

        /// <summary>
        /// A read-only enum and the final member, so the base vtable ends with this getter; a
        /// derived interface's own members start right after it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        [System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphElementType")]
        TelnoTec.SpssIGraphElementType Type
        {
            [System.Runtime.InteropServices.DispId(8)]
            [return: System.Runtime.InteropServices.ComAliasName("TelnoTec.SpssIGraphElementType")]
            get;

        }
    }

    #endregion
}

/*
 * Declares the managed view of a COM pivot-table component: an IDispatch event interface with its
 * handler delegate, several integer enums used as argument values, and a creatable class in which
 * every member is extern. The class contains no managed logic. When a caller creates
 * PivotTableClass, the runtime instantiates the COM object from the class GUID. Each member call
 * is then forwarded to that object, and the DispId in its attribute identifies the member on
 * dispatch calls. Content reaches the table through SetItemData, InsertCategories and the returned
 * cell, label and footnote collections, and the component raises RequestGraph carrying an
 * IPivotData. The numeric enum values and the DispIds form the contract with the component and
 * must stay exactly as declared.
 */
namespace spsspvt {
    
    
    /// <summary>
    ///Definitions for the _DSpsspvtEvents interface.
    ///</summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.GuidAttribute("575916E2-D068-11CF-99CE-0020AFF9DED2")]
    public interface _DSpsspvtEvents {
        
        /// <summary>
        /// PreserveSig keeps this signature exactly as written, so the runtime does not rewrite it
        /// into an HRESULT-returning form. Because _DSpsspvtEvents is the class's source interface,
        /// this method is implemented on the sink side and invoked by the component with DispId
        /// 101.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.PreserveSigAttribute()]
        [System.Runtime.InteropServices.DispIdAttribute(101)]
        void RequestGraph([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] IPivotData pPivotData);
    }
    
    /// <summary>
    ///Handler for the RequestGraph event of _DSpsspvtEvents
    ///</summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _DSpsspvtEvents_RequestGraphEventHandler([System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] IPivotData pPivotData);
    
    /// <summary>
    ///Enumerator SpssIPivotEvent
    ///</summary>
    public enum SpssIPivotEvent {
        
        /// <summary>
        /// The value 101 equals the DispId declared on _DSpsspvtEvents.RequestGraph, so the two
        /// must be kept equal if either changes.
        /// </summary>
        eventidRequestGraph = 101,
    }
    
    /// <summary>
    ///Enumerator SpssFootnoteMarkerTypes
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("3C2C0E70-73A5-11CF-8872-0020AFEE30B1")]
    public enum SpssFootnoteMarkerTypes {
        
        /// <summary>
        /// Each member carries an explicit value because it reaches the component as a plain
        /// integer, and renumbering would silently select a different marker type.
        /// SpssFtSuperscript is 0, which is also the value of an uninitialized field of this enum
        /// type.
        /// </summary>
        SpssFtSuperscript = 0,
        
        SpssFtSubscript = 1,
        
        SpssFtAlphabetic = 2,
        
        SpssFtNumeric = 3,
    }
    
    /// <summary>
    ///Enumerator SpssHAlignTypes
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("3C2C0E72-73A5-11CF-8872-0020AFEE30B1")]
    public enum SpssHAlignTypes {
        
        /// <summary>
        /// SpssHAlMixed (3) and SpssHAlDecimal (4) follow the three basic alignments. C# still
        /// allows any integer to be cast to this type, and nothing in these declarations rejects
        /// values outside 0 to 4.
        /// </summary>
        SpssHAlLeft = 0,
        
        SpssHAlRight = 1,
        
        SpssHAlCenter = 2,
        
        SpssHAlMixed = 3,
        
        SpssHAlDecimal = 4,
    }
    
    /// <summary>
    ///Enumerator SpssTextStyleTypes
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("3C2C0E73-73A5-11CF-8872-0020AFEE30B1")]
    public enum SpssTextStyleTypes {
        
        /// <summary>
        /// SpssTSBoldItalic is 3, which equals SpssTSItalic (1) OR SpssTSBold (2), so OR-ing those
        /// two gives the same value. The type has no Flags attribute, but ToString on 3 still
        /// yields the single name SpssTSBoldItalic because a member with that exact value exists.
        /// </summary>
        SpssTSRegular = 0,
        
        SpssTSItalic = 1,
        
        SpssTSBold = 2,
        
        SpssTSBoldItalic = 3,
    }
    
    /// <summary>
    ///Enumerator SpssVAlignTypes
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("3C2C0E74-73A5-11CF-8872-0020AFEE30B1")]
    public enum SpssVAlignTypes {
        
        /// <summary>
        /// The vertical and horizontal alignment enums are separate types whose numbers do not line
        /// up. SpssVAlBottom is 1 while SpssHAlRight is 1, and 3 and 4 have no vertical member, so
        /// a horizontal value must not be cast into this type.
        /// </summary>
        SpssVAlTop = 0,
        
        SpssVAlBottom = 1,
        
        SpssVAlCenter = 2,
    }
    
    /// <summary>
    ///Enumerator SpssGraphTypeInfo
    ///</summary>
    [System.Runtime.InteropServices.GuidAttribute("F2C77744-7D17-11CF-8879-0020AFEE30B1")]
    public enum SpssGraphTypeInfo {
        
        /// <summary>
        /// These values are what CreateChart receives as enGraphSubType. spgrNone is the highest
        /// value at 6.
        /// </summary>
        spgrDot = 0,
        
        spgrRibbon = 1,
        
        spgrDropLine = 2,
        
        spgrSimple = 3,
        
        spgrStacked = 4,
        
        spgrPlotted = 5,
        
        spgrNone = 6,
    }

    /// <summary>
    ///PivotTableClass class
    ///</summary>
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("spsspvt._DSpsspvtEvents\0\0")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.GuidAttribute("1CEEDAA5-8DEC-479A-9DDF-642C0695683A")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public class PivotTableClass : ISpssPivotTable, PivotTable, _DSpsspvtEvents_Event {
        
        /// <summary>
        /// The add and remove accessors of this event are supplied by the runtime, not written in
        /// managed code. ComSourceInterfaces names _DSpsspvtEvents as the source interface, and the
        /// name string ends in two null characters to terminate that list. A subscribed handler
        /// receives the IPivotData that the component passes with DispId 101.
        /// </summary>
        public virtual extern event _DSpsspvtEvents_RequestGraphEventHandler RequestGraph;
        
        /// <summary>
        /// InternalCall on an extern member means there is no managed body: the runtime forwards
        /// the call to the COM object. The DispId identifies the member on dispatch calls, and the
        /// ids need not be contiguous, as the jumps from 24 to 68 and back to 27 show.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern void Autofit();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void ClearSelection();
        
        /// <summary>
        /// fileName and indString are object parameters marshalled as VARIANT
        /// (UnmanagedType.Struct), so strings, numbers or null can all be passed, with null
        /// becoming an empty VARIANT. bDumpGui is a plain bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void DumpTable([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object fileName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object indString, [System.Runtime.InteropServices.InAttribute()] bool bDumpGui);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void Int4();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern void HideCaption();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void HideFootnote();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern void Int1();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern void HideTitle();
        
        /// <summary>
        /// text crosses as a BSTR marked In only. A null managed string therefore arrives as a null
        /// BSTR pointer rather than as an empty string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern void InsertFootnote([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string text);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void SelectAllFootnotes();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern void SelectCaption();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern void SelectCorner();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void SelectTable();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern void SelectTableBody();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void SelectTitle();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void ShowAll();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void ShowAllFootnotes();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern void Int2();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual extern void Int3();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern void ShowCaption();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern void ShowFootnote();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern void Int5([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string text);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern void ShowTitle();
        
        /// <summary>
        /// bShow uses default COM bool marshalling, which is VARIANT_BOOL. true travels as -1 and
        /// false as 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        public virtual extern void ShowWindow([System.Runtime.InteropServices.InAttribute()] bool bShow);
        
        /// <summary>
        /// enGraphType comes from the separate TelnoTec interop assembly, so that assembly must
        /// be referenced wherever charts are created. bSelCellsOnly limits the chart to the current
        /// selection, which the Select* and ClearSelection calls establish beforehand.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(68)]
        public virtual extern void CreateChart([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")] TelnoTec.SpssIGraphElementType enGraphType, [System.Runtime.InteropServices.InAttribute()] SpssGraphTypeInfo enGraphSubType, [System.Runtime.InteropServices.InAttribute()] bool bSelCellsOnly);
        
        /// <summary>
        /// The getter and setter share DispId 27. Over IDispatch, a property get and put are told
        /// apart by the invoke flags rather than by separate ids. Both directions use BSTR, so a
        /// null assignment reaches the component as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        public virtual extern string TitleText {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(27)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(27)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// format is passed as a BSTR and numDecimals as a 32-bit int. These declarations place no
        /// range check on the count, so a negative or very large number reaches the component
        /// exactly as given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(38)]
        public virtual extern void NumericFormat([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string format, [System.Runtime.InteropServices.InAttribute()] int numDecimals);
        
        /// <summary>
        /// This method and the next five each return a COM interface pointer that the runtime
        /// wraps. The caller gets an ISpssDataCells, ISpssLabels, ISpssLayerLabels, ISpssPivotMgr
        /// or ISpssFootnotes object whose calls are forwarded the same way as this class's own
        /// members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(49)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssDataCells DataCellArray();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(50)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssLabels RowLabelArray();
        
        /// <summary>
        /// RowLabelArray and ColumnLabelArray both return ISpssLabels, so one interface serves both
        /// rows and columns. Layers use the distinct ISpssLayerLabels returned by LayerLabelArray.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(51)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssLabels ColumnLabelArray();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(52)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssLayerLabels LayerLabelArray();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(53)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssPivotMgr PivotManager();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(54)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssFootnotes FootnotesArray();
        
        /// <summary>
        /// Group and Ungroup take no arguments and return nothing. Because they are not
        /// PreserveSig, a failing HRESULT from the component surfaces as a COMException rather than
        /// as a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(55)]
        public virtual extern void Group();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(56)]
        public virtual extern void Ungroup();
        
        /// <summary>
        /// pData is marshalled as a bare IUnknown pointer rather than inside a VARIANT. Any object
        /// that can be exposed to COM can therefore be passed, including a wrapper previously
        /// obtained from the component.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(59)]
        public virtual extern void SetItemData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pData);
        
        /// <summary>
        /// WriteControlData and ReadControlData both take text as an input-only BSTR and return
        /// void. As a result, ReadControlData hands nothing back to the caller through its
        /// parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(61)]
        public virtual extern void WriteControlData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string text);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(62)]
        public virtual extern void ReadControlData([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string text);
        
        /// <summary>
        /// DataFile is exposed as a get_/set_ method pair sharing DispId 63 instead of as a C#
        /// property. Callers therefore write get_DataFile() and set_DataFile(ref s) explicitly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(63)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_DataFile();
        
        /// <summary>
        /// retval is passed by ref, so the caller must supply a string variable rather than a
        /// literal. Because the parameter also carries InAttribute, the runtime marshals it in one
        /// direction only, and any change made by the component is not copied back into that
        /// variable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(63)]
        public virtual extern void set_DataFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string retval);
        
        /// <summary>
        /// rowDims, colDims and layerDims each travel as a VARIANT, so arrays, scalars or null (an
        /// empty VARIANT) can be supplied. The bool result is an ordinary return value from the
        /// component, so a false result does not throw and has to be tested by the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(66)]
        public virtual extern bool InsertCategories([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object rowDims, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object colDims, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] object layerDims);
    }
}

/*
 * Declares managed bindings for a COM graph control and one of its chart element interfaces, and
 * holds no state of its own: all chart state lives in the COM object. The class is a
 * runtime-callable wrapper. Constructing it creates the COM object registered under its Guid, and
 * each member is an extern declaration with no managed body that the runtime forwards to the
 * control through the interfaces the class implements. Events raised through the _DSPSSGCtlEvents
 * source interface reach managed handlers through the _DSPSSGCtlEvents_Event members. Many getters
 * return further COM interfaces for titles, axes, legends and elements, so a caller walks from the
 * control object down to a part and then reads or sets that part's properties.
 * ISpssIGraphCloudElement is one such part and extends ISpssIGraphElement, the type GetElement
 * returns.
 */
namespace TelnoTec
{
    [global::System.Runtime.InteropServices.ComImport()]
	[global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("TelnoTec._DSPSSGCtlEvents\0\0")]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)38))]
	[global::System.Runtime.InteropServices.ClassInterface(((short)0))]
	[global::System.Runtime.InteropServices.Guid("61005106-D969-4B5E-9FD1-20383C1F1546")]
	public partial class ISpssIGraphClass : ISPSSGraphCtrl, ISpssIGraph, _DSPSSGCtlEvents_Event {
        /// <summary>
        /// Has no managed body, so the runtime forwards the call to the COM object. A failing
        /// HRESULT from the control surfaces as a managed exception rather than a return code, and
        /// this holds for every extern member here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [global::System.Runtime.InteropServices.DispIdAttribute(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// The argument is marshaled as an IUnknown pointer. A managed object passed here reaches
        /// the control through a COM-callable wrapper, and a COM object reaches it as its own
        /// pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void SetItemData([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pData);

        /// <summary>
        /// UnmanagedType.Struct on an object parameter marshals it as a VARIANT, and the VARIANT
        /// the control writes is converted to a managed object. A SAFEARRAY arrives as a managed
        /// array and an empty VARIANT as null, so test the runtime type before casting.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void GetGDSIDs([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] out object pIDArray);

        /// <summary>
        /// Takes a plain 32-bit integer with no enum around it, so nothing on the managed side
        /// limits which values reach the control.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void SetSerializationMode([global::System.Runtime.InteropServices.InAttribute()] int serializationMode);

        /// <summary>
        /// The string travels to the control as a BSTR, and a null reference is marshaled as a null
        /// BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void GetDataSetDescriptor([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pDescriptor);

        /// <summary>
        /// Takes and returns nothing. Any effect can only be seen through later calls on the same
        /// control object, because this wrapper caches nothing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void UpdateDataState();

        /// <summary>
        /// Like UpdateDataState, this passes no data, and whatever it changes lives inside the
        /// control instance this wrapper points to.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern void SwitchToInlineNextStore();

        /// <summary>
        /// In COM interop signatures a bool is marshaled as a VARIANT_BOOL by default, so true
        /// reaches the control as -1 and false as 0.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)65))]
        [global::System.Runtime.InteropServices.DispIdAttribute(56)]
        public virtual extern void SetModified([global::System.Runtime.InteropServices.InAttribute()] bool bFlag);

        /// <summary>
        /// The enum is passed as its underlying integer. ComAliasName only records the type-library
        /// alias name and does not change how the value is marshaled.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(57)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)65))]
        public virtual extern void SetSerializationEvent([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphSerializationEvent")] SpssIGraphSerializationEvent bFlag);

        /// <summary>
        /// Each of the three strings is converted to a BSTR, in the order element, item, criteria.
        /// All three share one type, so passing them in the wrong order compiles and is not caught
        /// on the managed side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void SelectChartItems([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pElement, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pItem, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string pCriteria);

        /// <summary>
        /// Takes no arguments, so the items it concerns are decided by state already inside the
        /// control. The wrapper enforces no call order between this and SelectChartItems.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void ShowItemProperties();

        /// <summary>
        /// The size is given as two separate integers, while ExportChartPercent takes one percent
        /// instead. Both bools go over as VARIANT_BOOL, and no managed check stops a zero or
        /// negative size from reaching the control.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern void ExportChart([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string fname, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string fExportType, [global::System.Runtime.InteropServices.InAttribute()] int xPoints, [global::System.Runtime.InteropServices.InAttribute()] int yPoints, [global::System.Runtime.InteropServices.InAttribute()] bool showStatusDlg, [global::System.Runtime.InteropServices.InAttribute()] bool useTranslation);

        /// <summary>
        /// Takes the same file name and export type strings as ExportChart, but a single integer
        /// replaces the x and y sizes, for example 50 instead of two point counts. The percent is
        /// not range-checked here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void ExportChartPercent([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string fname, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string fExportType, [global::System.Runtime.InteropServices.InAttribute()] int percent, [global::System.Runtime.InteropServices.InAttribute()] bool showStatusDlg, [global::System.Runtime.InteropServices.InAttribute()] bool useTranslation);

        /// <summary>
        /// Parameterless. The wrapper holds no cached chart data, so nothing on the managed side
        /// needs refreshing before or after this call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern void Redraw();

        /// <summary>
        /// The returned interface pointer is wrapped in a runtime-callable wrapper, and a null
        /// pointer from the control becomes a null reference, so check before use. The wrapper
        /// holds a COM reference until it is collected or released with Marshal.ReleaseComObject.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText GetTitle();

        /// <summary>
        /// Takes the text by value as a BSTR and returns an ISpssIGraphText, the same type GetTitle
        /// returns. The caller can therefore adjust the new title's properties without a second
        /// round trip.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText SetTitle([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pText);

        /// <summary>
        /// An ISpssIGraphText obtained earlier from GetTitle or SetTitle stays a live managed
        /// wrapper after this call; whether calls through it still succeed is decided by the
        /// control.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void DeleteTitle();

        /// <summary>
        /// Follows the same get, set and delete pattern as the title members, using DispIds 16 to
        /// 18.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText GetSubtitle();

        /// <summary>
        /// As with SetTitle, the text goes over as a BSTR and the returned interface can be used at
        /// once to change the new subtitle.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText SetSubtitle([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pText);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern void DeleteSubtitle();

        /// <summary>
        /// A third text slot with the same get, set and delete pattern, using DispIds 19 to 21.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText GetCaption();

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphText SetCaption([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pText);

        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern void DeleteCaption();

        /// <summary>
        /// Returns a separate COM interface for the data region. The runtime keeps one wrapper per
        /// COM object identity, so repeated calls that yield the same object hand back the same
        /// managed wrapper.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphDataRegion GetDataRegion();

        /// <summary>
        /// Returns an interface rather than a collection type, so panel access goes through further
        /// calls on that interface and not through managed enumeration.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphPanels GetPanels();

        /// <summary>
        /// Marshaling does not check enum ranges. A value cast to SpssAxisType outside its
        /// declared members still reaches the control unchanged.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(26)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphAxis GetAxis([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssAxisType")] SpssAxisType axisType);

        /// <summary>
        /// As with GetAxis, the legend type travels as its integer value. The returned interface
        /// may be null, so check it before use.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(27)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphLegend GetLegend([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphLegendType")] SpssIGraphLegendType legendType);

        /// <summary>
        /// The result is typed as the base ISpssIGraphElement. Casting it to a specific interface
        /// such as ISpssIGraphCloudElement makes the runtime call QueryInterface, and the cast
        /// throws InvalidCastException when the object lacks that interface.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(28)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphElement GetElement([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elementType);

        /// <summary>
        /// Adds an element by type only and returns nothing. A caller that needs the new element's
        /// instance number must read it afterwards, for example through the Instance property of
        /// the element interface.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(29)]
        public virtual extern void InsertElement([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elemType);

        /// <summary>
        /// Identifies the element by type plus a 16-bit instance number, so only values from -32768
        /// to 32767 can be passed, while ISpssIGraphCloudElement.Instance reports an int. An
        /// unchecked cast of a larger int to short wraps, for example 40000 becomes -25536.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern void DeleteElement([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elemType, [global::System.Runtime.InteropServices.InAttribute()] short Instance);

        /// <summary>
        /// Declared as a method, not a property, so each call goes to the control and returns
        /// whatever manager object it hands back at that moment.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(42)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphVariablesMgr VariablesMgr();

        /// <summary>
        /// Returns the warnings interface through a fresh call each time, so the result reflects
        /// the control's state at the time of the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(44)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern ISpssIGraphWarnings Warnings();

        /// <summary>
        /// Converted from the control's VARIANT_BOOL result, so any nonzero value reads as true on
        /// the managed side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(45)]
        public virtual extern bool IsDeadChart();

        /// <summary>
        /// The file name is passed as a BSTR with no path validation on the managed side. Opening
        /// and writing the file is left to the control.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(46)]
        public virtual extern void DumpText([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string fname);

        /// <summary>
        /// Both arguments are plain 32-bit integers with no managed validation, and because they
        /// share a type, passing them in swapped order compiles.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(58)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)64))]
        public virtual extern void SetActiveDataset([global::System.Runtime.InteropServices.InAttribute()] int originator, [global::System.Runtime.InteropServices.InAttribute()] int sequence);
    }

    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)4160))]
    [global::System.Runtime.InteropServices.Guid("70778FF0-F6F6-11D1-9C09-0060975001E5")]
    public partial interface ISpssIGraphCloudElement : ISpssIGraphElement
    {
        /// <summary>
        /// Gets Key Title information for this Cloud element
        /// </summary>
        /// <returns><see cref="ISpssIGraphText"/> Key Title information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyTitle();

        /// <summary>
        /// Gets information about the Key Frame for a Cloud element
        /// </summary>
        /// <returns><see cref="ISpssIGraphFrame"/> Key Frame information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphFrame GetKeyFrame();

        /// <summary>
        /// Gets Key Description information for this Cloud element
        /// </summary>
        /// <returns><see cref="ISpssIGraphText"/> Key Description information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetKeyDescription();

        /// <summary>
        /// In a ComImport interface the order of members fixes the vtable slots that early-bound
        /// calls use, so these declarations must keep their order. Members inherited from
        /// ISpssIGraphElement do not take slots in this layout.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        int Instance
        {
            // Only a getter is declared, so assigning to Instance does not compile. A value read
            // here may exceed the short range that DeleteElement accepts.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(4)]
            get;
        }

        /// <summary>
        /// A read-write bool carried as VARIANT_BOOL. The getter and setter share DispId 5, as the
        /// get and put forms of one COM property.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        bool Key
        {
            // Each read makes a call to the control, so the value is never cached on the managed
            // side.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(5)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Gets or sets the alignment of the key title for this Cloud element
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
        SpssTextAlign KeyTitleAlign
        {
            // Returns the control's integer converted straight to SpssTextAlign, so a value
            // outside the declared members is kept unchanged rather than rejected.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(6)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(6)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssTextAlign")]
            set;
        }

        /// <summary>
        /// The value comes from SpssLegendTitleLocation, not from a cloud-specific type, so the
        /// same location values as legend titles apply to this element's key title.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
        SpssLegendTitleLocation KeyTitleLocation
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(7)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
            get;
            // Forwards the enum's integer as given. An out-of-range value cast to
            // SpssLegendTitleLocation is not stopped before it reaches the control.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(7)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssLegendTitleLocation")]
            set;
        }

        /// <summary>
        /// Gets the element type of this Cloud element.
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")]
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        SpssIGraphElementType Type
        {
            // Read-only. A successful cast to this interface already shows the object supports the
            // cloud members, so this value is only needed when the interface was reached some
            // other way.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(8)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssIGraphElementType")]
            get;
        }

        /// <summary>
        /// Gets the symbol for this Cloud element
        /// </summary>
        /// <returns><see cref="ISpssIGraphSymbol"/> Symbol information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(101)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphSymbol GetSymbol();

        /// <summary>
        /// Gets the label for the Cloud element identified by the query object
        /// </summary>
        /// <returns><see cref="ISpssIGraphText"/> Label information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(102)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphText GetLabel([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.OptionalAttribute()] ref object pQuery);

        /// <summary>
        /// Gets the variable connector for the Cloud element identified by the query object
        /// </summary>
        /// <returns><see cref="ISpssIGraphConnector"/> Connector information</returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(103)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        ISpssIGraphConnector GetConnector([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.OptionalAttribute()] ref object pQuery);

        /// <summary>
        /// Gets or sets individual Cloud label position
        /// </summary>
        [global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssPointLabelLocation")]
        [global::System.Runtime.InteropServices.DispIdAttribute(104)]
        SpssPointLabelLocation LabelLocation
        {
            // Reads the element-wide label location. Labels for single points are reached through
            // GetLabel with a query VARIANT, and when that optional argument is omitted the caller
            // supplies Type.Missing.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(104)]
            [return: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssPointLabelLocation")]
            get;
            // The setter forwards the enum value as an integer with no managed range check.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(104)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.ComAliasNameAttribute("TelnoTec.SpssPointLabelLocation")]
            set;
        }

        /// <summary>
        /// A bool read and written through DispId 105. It is set separately from JitterPercent, so
        /// changing both takes two calls to the control.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(105)]
        bool JitterScaleVariables
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(105)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(105)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Returns/Sets the percent of jitter range.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(106)]
        double JitterPercent
        {
            // Returned as a double exactly as the control reports it, with no managed rounding or
            // clamping.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(106)]
            get;
            // Has no managed range check, so the control alone decides what happens to negative or
            // very large values.
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(106)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
    }
}

/*
 * Lets .NET code work with a native COM graph control, in both directions. The sink class receives
 * the control's three event callbacks and hands each one to a delegate field. The two imported
 * interfaces let managed code call the control's methods and read or write an area's fill and
 * border settings. The sink's only state is its public fields: each callback checks its own
 * delegate and invokes it, so events that arrive before a handler is assigned are dropped.
 * ISPSSGraphCtrl returns further interface objects for titles, axes, legends and elements, while
 * ISpssIGraphArea is a flat set of properties whose getter and setter share one DispId.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace TelnoTec
{
	/// <summary>
	/// <para> Event sink helper for interface "TelnoTec._DSPSSGCtlEvents".</para>
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public sealed class _DSPSSGCtlEvents_SinkHelper : _DSPSSGCtlEvents
	{
		/// <summary>
		/// Handler for InitializationDone; null means the event is ignored. The field is public so
		/// the code that wires up the sink can assign handlers directly; since every C# delegate is
		/// multicast, += keeps earlier handlers while = replaces them.
		/// </summary>
		public _DSPSSGCtlEvents_InitializationDoneEventHandler m_InitializationDoneDelegate = null;
		/// <summary>
		/// Handler for DataHasDetached, which carries no arguments; null means the event is
		/// ignored.
		/// </summary>
		public _DSPSSGCtlEvents_DataHasDetachedEventHandler m_DataHasDetachedDelegate = null;
		/// <summary>
		/// Handler for NewSize, which receives the callback's two integers unchanged; null means
		/// the event is ignored.
		/// </summary>
		public _DSPSSGCtlEvents_NewSizeEventHandler m_NewSizeDelegate = null;
		/// <summary>
		/// Integer carried on the sink for the code that connects it; nothing in this class reads
		/// it, and it starts at 0.
		/// </summary>
		public int m_dwCookie = 0;
		
		/// <summary>
		/// Callback entry point; the single bool is forwarded unchanged, so a call with true
		/// reaches the handler as true.
		/// </summary>
		public void InitializationDone (bool a)
		{
			// With no handler assigned, the method returns normally and the caller cannot tell
			// whether anyone received the event.
			if (this.m_InitializationDoneDelegate != null)
			{
				// An exception thrown by the handler is not caught here, so it propagates out of
				// this method to whoever raised the event.
				this.m_InitializationDoneDelegate (a);
				return;
			}
		}
		
		/// <summary>
		/// Callback entry point with no payload; the delegate is the only way managed code learns
		/// of this event.
		/// </summary>
		public void DataHasDetached ()
		{
			// An unassigned handler makes the event a no-op, as with the other callbacks.
			if (this.m_DataHasDetachedDelegate != null)
			{
				// Handler exceptions are not caught here and propagate to the caller.
				this.m_DataHasDetachedDelegate ();
				return;
			}
		}
		
		/// <summary>
		/// Callback entry point; both integers keep their order, so NewSize(640, 480) reaches the
		/// handler as (640, 480).
		/// </summary>
		public void NewSize (int a, int b)
		{
			// Without a handler the two values are discarded.
			if (this.m_NewSizeDelegate != null)
			{
				// Handler exceptions propagate to the caller, as in the other callbacks.
				this.m_NewSizeDelegate (a, b);
				return;
			}
		}
		
		/// <summary>
		/// Internal, so only code in this assembly can create a sink; other code can only reach an
		/// existing instance through its public fields and callbacks.
		/// </summary>
		internal _DSPSSGCtlEvents_SinkHelper ()
		{
			// Leaves the sink with no handlers and a cookie of 0, so every event is dropped until
			// delegates are assigned. These assignments repeat the field initializers, so removing
			// them would not change the starting state.
			this.m_dwCookie     = 0;
			this.m_InitializationDoneDelegate = null;
			this.m_DataHasDetachedDelegate = null;
			this.m_NewSizeDelegate = null;
		}
	}
	
	/// <summary>
	/// <para> Interface generated from interface "TelnoTec.ISPSSGraphCtrl".</para>
	/// </summary>
	[Guid("45BDC065-C39C-11CF-BF2B-0020AFF9DF1B")]
	[TypeLibType (4176)]
	[ComImport]
	public interface ISPSSGraphCtrl
	{
		/// <summary>
		/// No InterfaceType attribute is given, so the runtime treats ISPSSGraphCtrl as a dual
		/// interface. Its declaration order therefore sets the vtable slots used for early-bound
		/// calls, and reordering or inserting members would make calls reach the wrong native
		/// method. Each DispId identifies a member for late-bound calls. InternalCall with no body
		/// means the runtime supplies each method and forwards it to the COM object. Methods that
		/// take ref string parameters also carry [In], so callers pass the strings as input.
		/// </summary>
		[TypeLibFunc((short)64)]
    	[DispId(-552)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void AboutBox ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetItemData 
		[TypeLibFunc((short)64)]
    	[DispId(1)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SetItemData ([In, MarshalAs (UnmanagedType.IUnknown)] object pData);

		//
		//  Function: GetGDSIDs 
		
		[TypeLibFunc((short)64)]
    	[DispId(2)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void GetGDSIDs ([MarshalAs (UnmanagedType.Struct)] out object pIDArray);

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetSerializationMode 
		
		[TypeLibFunc((short)64)]
    	[DispId(5)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SetSerializationMode ([In] int serializationMode);

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: GetDataSetDescriptor 
		
		[TypeLibFunc((short)64)]
    	[DispId(6)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void GetDataSetDescriptor ([In, MarshalAs (UnmanagedType.BStr)] ref string pDescriptor);

		//
		//  Function: UpdateDataState 
		[TypeLibFunc((short)64)]
    	[DispId(9)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void UpdateDataState ();

		//
		//  Function: SwitchToInlineNextStore 
		[TypeLibFunc((short)64)]
    	[DispId(11)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SwitchToInlineNextStore ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetModified 
		
		[TypeLibFunc((short)65)]
    	[DispId(56)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SetModified ([In] bool bFlag);

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetSerializationEvent 
		
		[TypeLibFunc((short)65)]
    	[DispId(57)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SetSerializationEvent ([In, ComAliasName ("TelnoTec.SpssIGraphSerializationEvent")] SpssIGraphSerializationEvent bFlag);

		//  Interface: ISPSSGraphCtrl 
		//  3 parameters 
		
		//
		//  Function: SelectChartItems 
		
		[TypeLibFunc((short)64)]
    	[DispId(3)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SelectChartItems ([In, MarshalAs (UnmanagedType.BStr)] ref string pElement, [In, MarshalAs (UnmanagedType.BStr)] ref string pItem, [In, MarshalAs (UnmanagedType.BStr)] ref string pCriteria);

		//
		//  Function: ShowItemProperties 
		[TypeLibFunc((short)64)]
    	[DispId(4)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void ShowItemProperties ();

		//  Interface: ISPSSGraphCtrl 
		//  6 parameters 
		
		//
		//  Function: ExportChart 
		
		[DispId(8)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void ExportChart ([In, MarshalAs (UnmanagedType.BStr)] ref string fname, [In, MarshalAs (UnmanagedType.BStr)] ref string fExportType, [In] int xPoints, [In] int yPoints, [In] bool showStatusDlg, [In] bool useTranslation);

		//
		//  Function: ExportChartPercent 
		
		[DispId(10)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void ExportChartPercent ([In, MarshalAs (UnmanagedType.BStr)] ref string fname, [In, MarshalAs (UnmanagedType.BStr)] ref string fExportType, [In] int percent, [In] bool showStatusDlg, [In] bool useTranslation);

		//
		//  Function: Redraw 
    	[DispId(12)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void Redraw ();

		//
		//  Function: GetTitle 
		
		[DispId(13)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText GetTitle ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetTitle 
		
		[TypeLibFunc((short)64)]
    	[DispId(14)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText SetTitle ([In, MarshalAs (UnmanagedType.BStr)] string pText);

		//
		//  Function: DeleteTitle 
    	[DispId(15)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void DeleteTitle ();

		//
		//  Function: GetSubtitle 
		
		[DispId(16)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText GetSubtitle ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetSubtitle 
		
		[TypeLibFunc((short)64)]
    	[DispId(17)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText SetSubtitle ([In, MarshalAs (UnmanagedType.BStr)] string pText);

		//
		//  Function: DeleteSubtitle 
    	[DispId(18)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void DeleteSubtitle ();

		//
		//  Function: GetCaption 
		
		[DispId(19)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText GetCaption ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: SetCaption 
		
		[TypeLibFunc((short)64)]
    	[DispId(20)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphText SetCaption ([In, MarshalAs (UnmanagedType.BStr)] string pText);

		//
		//  Function: DeleteCaption 
    	[DispId(21)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void DeleteCaption ();

		//
		//  Function: GetDataRegion 
		
		[DispId(24)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphDataRegion GetDataRegion ();

		//
		//  Function: GetPanels 
		
		[DispId(25)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphPanels GetPanels ();

		//
		//  Function: GetAxis 
		
		[DispId(26)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphAxis GetAxis ([In, ComAliasName ("TelnoTec.SpssAxisType")] SpssAxisType axisType);

		//
		//  Function: GetLegend 
		
		[DispId(27)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphLegend GetLegend ([In, ComAliasName ("TelnoTec.SpssIGraphLegendType")] SpssIGraphLegendType legendType);

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: GetElement 
		
		[DispId(28)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphElement GetElement ([In, ComAliasName ("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elementType);

		//
		//  Function: InsertElement 
		
		[DispId(29)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void InsertElement ([In, ComAliasName ("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elemType);

		//
		//  Function: DeleteElement 
		
		[DispId(30)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void DeleteElement ([In, ComAliasName ("TelnoTec.SpssIGraphElementType")] SpssIGraphElementType elemType, [In] short Instance);

		//
		//  Function: VariablesMgr 
		
		[DispId(42)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphVariablesMgr VariablesMgr ();

		//
		//  Function: Warnings 
		[TypeLibFunc((short)64)]
    	[DispId(44)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		[return:  MarshalAs (UnmanagedType.Interface)]
		ISpssIGraphWarnings Warnings ();

		//
		//  Function: IsDeadChart 
		[DispId(45)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		bool IsDeadChart ();

		//  Interface: ISPSSGraphCtrl 
		//  1 parameter 
		
		//
		//  Function: DumpText 
		
		[DispId(46)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void DumpText ([In, MarshalAs (UnmanagedType.BStr)] ref string fname);

		//  Interface: ISPSSGraphCtrl 
		//  2 parameters 
		
		//
		//  Function: SetActiveDataset 
		
		[TypeLibFunc((short)64)]
    	[DispId(58)]
		[MethodImpl (MethodImplOptions.InternalCall)]
		void SetActiveDataset ([In] int originator, [In] int sequence);
	}
	
	/// <summary>
	/// <para> Interface generated from interface "TelnoTec.ISpssIGraphArea".</para>
	/// </summary>
	[Guid("70778FE0-F6F6-11D1-9C09-0060975001E5")]
	[TypeLibType (4160)]
	[ComImport]
	public interface ISpssIGraphArea
	{
		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_ForegroundColor 
		
		[DispId(1)]
		int ForegroundColor { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(1)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(1)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_BackgroundColor 
		
		[DispId(2)]
		int BackgroundColor { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(2)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(2)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_FillType 
		
		[DispId(3)]
		[ComAliasName ("TelnoTec.SpssFillType")]
		SpssFillType FillType { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(3)] [return:  ComAliasName ("TelnoTec.SpssFillType")] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(3)] [param: In, ComAliasName ("TelnoTec.SpssFillType")] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_FillPattern 
		
		[DispId(4)]
		string FillPattern { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(4)] [return:  MarshalAs (UnmanagedType.BStr)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(4)] [param: In, MarshalAs (UnmanagedType.BStr)] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_GradientStyle 
		
		[DispId(5)]
		[ComAliasName ("TelnoTec.SpssGradientStyle")]
		SpssGradientStyle GradientStyle { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(5)] [return:  ComAliasName ("TelnoTec.SpssGradientStyle")] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(5)] [param: In, ComAliasName ("TelnoTec.SpssGradientStyle")] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_TextureName 
		
		[DispId(6)]
		string TextureName { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(6)] [return:  MarshalAs (UnmanagedType.BStr)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(6)] [param: In, MarshalAs (UnmanagedType.BStr)] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_BorderColor 
		
		[DispId(7)]
		int BorderColor { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(7)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(7)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_BorderStyle 
		
		[DispId(8)]
		int BorderStyle { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(8)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(8)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_BorderWeight 
		
		[DispId(9)]
		double BorderWeight { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(9)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(9)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_BorderTransparent 
		
		[DispId(10)]
		bool BorderTransparent { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(10)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(10)] [param: In] set; }

		//  Interface: ISpssIGraphArea 
		//  1 parameter 
		
		//
		//  Function: set_Show 
		
		[DispId(11)]
		bool Show { [MethodImpl (MethodImplOptions.InternalCall)] [DispId(11)] get; [MethodImpl (MethodImplOptions.InternalCall)] [DispId(11)] [param: In] set; }
	}
}

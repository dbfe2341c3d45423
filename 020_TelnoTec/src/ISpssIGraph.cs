using System.Runtime.InteropServices;

namespace TelnoTec
{
    /// <summary>
    /// The coclass's own interface: the control's default interface ISPSSGraphCtrl joined with its
    /// events, so that ISpssIGraphClass can be used through one name.
    /// </summary>
    [ComImport]
    [Guid("45BDC065-C39C-11CF-BF2B-0020AFF9DF1B")]
    [CoClass(typeof(ISpssIGraphClass))]
    public interface ISpssIGraph : ISPSSGraphCtrl, _DSPSSGCtlEvents_Event
    {
    }

    /// <summary>
    /// The control's three outgoing events as .NET events, with the delegates the sink helper calls.
    /// </summary>
    [ComVisible(false)]
    public interface _DSPSSGCtlEvents_Event
    {
        event _DSPSSGCtlEvents_InitializationDoneEventHandler InitializationDone;
        event _DSPSSGCtlEvents_DataHasDetachedEventHandler DataHasDetached;
        event _DSPSSGCtlEvents_NewSizeEventHandler NewSize;
    }

    public partial class ISpssIGraphClass
    {
        public virtual extern event _DSPSSGCtlEvents_InitializationDoneEventHandler InitializationDone;
        public virtual extern event _DSPSSGCtlEvents_DataHasDetachedEventHandler DataHasDetached;
        public virtual extern event _DSPSSGCtlEvents_NewSizeEventHandler NewSize;
    }

    /// <summary>
    /// The base of the colour, size and style legends; they repeat these slots in this order.
    /// </summary>
    public interface ISpssIGraphLegend
    {
        ISpssIGraphText GetTitle();
        ISpssIGraphText GetLabels([In, Optional] ref object pQuery);
        ISpssIGraphFrame GetFrame([In, Optional] ref object pQuery);
        ISpssIGraphArea GetSwatchItem([In, Optional] ref object pQuery);
        ISpssIGraphSymbol GetSymbolItem();
        ISpssIGraphLine GetLineItem();
        ISpssIGraphLine GetDotLineItemLine();
        ISpssIGraphSymbol GetDotLineItemSymbol();
        SpssTextAlign TitleAlign { get; set; }
        SpssLegendTitleLocation TitleLocation { get; set; }
        SpssItemArrangement ItemArrangement { get; set; }
        bool ItemsSameHeight { get; set; }
    }

    /// <summary>
    /// A chart line (axis line, grid line, whisker, connector): shown or not, colour, style and weight.
    /// </summary>
    public interface ISpssIGraphLine
    {
        bool Show { get; set; }
        int color { get; set; }
        int style { get; set; }
        double weight { get; set; }
    }
}

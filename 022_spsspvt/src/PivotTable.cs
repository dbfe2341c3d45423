using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace spsspvt
{
    /// <summary>
    /// The coclass's own interface: the pivot table's default interface joined with its events. This
    /// is the name callers hold a table under (e.g. the item's ActivateTable result).
    /// </summary>
    [ComImport]
    [Guid("B351E704-B5B8-11CD-9FFA-08002B368EE7")]
    [CoClass(typeof(PivotTableClass))]
    public interface PivotTable : ISpssPivotTable, _DSpsspvtEvents_Event
    {
    }

    /// <summary>
    /// The table's outgoing RequestGraph event as a .NET event.
    /// </summary>
    [ComVisible(false)]
    public interface _DSpsspvtEvents_Event
    {
        event _DSpsspvtEvents_RequestGraphEventHandler RequestGraph;
    }

    /// <summary>
    /// The pivot data a table hands to a graph request. Callers pass it on and call none of its members.
    /// </summary>
    public interface IPivotData
    {
    }

    /// <summary>
    /// The cells' ValueAt and NumericFormatAt, and the labels' ValueAt, as indexed properties over
    /// the interfaces' dispatch side (same Guid, same DispIds). C# gives one interface a single
    /// indexer name, and ISpssDataCells and ISpssLabels already spend theirs.
    /// </summary>
    [ComImport]
    [Guid("49806483-5026-11CF-8865-0020AFEE30B1")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISpssDataCellValues
    {
        [IndexerName("ValueAt")]
        [DispId(26)]
        object this[int row, int col] { [return: MarshalAs(UnmanagedType.Struct)] get; [param: MarshalAs(UnmanagedType.Struct)] set; }
    }

    [ComImport]
    [Guid("49806483-5026-11CF-8865-0020AFEE30B1")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISpssDataCellFormats
    {
        [IndexerName("NumericFormatAt")]
        [DispId(15)]
        string this[int row, int col] { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
    }

    [ComImport]
    [Guid("7A1D2E40-5281-11CF-8867-0020AFEE30B1")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISpssLabelValues
    {
        [IndexerName("ValueAt")]
        [DispId(30)]
        object this[int row, int col] { [return: MarshalAs(UnmanagedType.Struct)] get; [param: MarshalAs(UnmanagedType.Struct)] set; }
    }
}

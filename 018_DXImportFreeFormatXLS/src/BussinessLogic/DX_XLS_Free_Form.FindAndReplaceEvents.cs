/*
 * Declares find-and-replace row kinds, the value, reference or multiple mapping types, and an
 * event delegate that takes an int.
 */
namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public enum FindAndReplaceRows { Time, Indicator, Unit, SubgroupVal, Area, Source};

    public enum MappingType { Value, Reference, Multiple };

    public delegate void DataSourceEventHandler(int value);
   
}

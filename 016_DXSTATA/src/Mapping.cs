/// <summary>
/// Plain holders for how columns of a data table are assigned to data elements. Mapping carries one
/// assignment's indicator, unit, subgroup parts, time period, area, area level and source.
/// DIElementMappings links a data column name to an element type and a processing type, and can
/// carry a Mapping in ElementMap.
/// </summary>
public class Mapping
{
    private string _Indicator;
    private string _Unit;
    private string _SubgroupSex;
    private string _SubgroupAge;
    private string _SubgroupLocation;
    private string _SubgroupOther;
    private string _SubgroupVal;
    private bool _UseSubgroupVal;
    private string _timeperiod;
    private string _Area;
    private string _areaID;
    private int _areaLevel;
    private string _source;

    public string Indicator { get => _Indicator; set => _Indicator = value; }
    public string Unit { get => _Unit; set => _Unit = value; }
    public string SubgroupSex { get => _SubgroupSex; set => _SubgroupSex = value; }
    public string SubgroupAge { get => _SubgroupAge; set => _SubgroupAge = value; }
    public string SubgroupLocation { get => _SubgroupLocation; set => _SubgroupLocation = value; }
    public string SubgroupOther { get => _SubgroupOther; set => _SubgroupOther = value; }
    public string SubgroupVal { get => _SubgroupVal; set => _SubgroupVal = value; }
    /// <summary>
    /// The constructor does not set this flag, so it stays false until assigned through the
    /// property.
    /// </summary>
    public bool UseSubgroupVal { get => _UseSubgroupVal; set => _UseSubgroupVal = value; }
    public string Timeperiod { get => _timeperiod; set => _timeperiod = value; }
    public string Area { get => _Area; set => _Area = value; }
    public string AreaId { get => _areaID; set => _areaID = value; }
    public int AreaLevel { get => _areaLevel; set => _areaLevel = value; }
    public string Source { get => _source; set => _source = value; }

    /// <summary>
    /// Because this constructor is private, outside code can only create a Mapping through the full
    /// constructor.
    /// </summary>
    private Mapping() { }
    /// <summary>
    /// Parameter order differs from property order: after SubgroupVal come areaName, areaId,
    /// timeperiod, source and then areaLevel, with others filling SubgroupOther and areaName
    /// filling Area.
    /// </summary>
    public Mapping(
            string indicator
            , string unit
            , string sex
            , string age
            , string location
            , string others
            , string SubgroupVal
            , string areaName
            , string areaId
            , string timeperiod
            , string source
            , int areaLevel)
    {
        this.Indicator = indicator;
        this.Unit = unit;
        this.SubgroupSex = sex;
        this.SubgroupAge = age;
        this.SubgroupLocation = location;
        this.SubgroupOther = others;
        this.SubgroupVal = SubgroupVal;
        this.Timeperiod = timeperiod;
        this.Area = areaName;
        this.AreaId = areaId;
        this.AreaLevel = areaLevel;
        this.Source = source;
    }
}

public class DIElementMappings
{
    private string _DataColumnName;
    private string _DIElementType;

    public string DataColumnName { get => _DataColumnName; set => _DataColumnName = value; }
    public string DIElementType { get => _DIElementType; set => _DIElementType = value; }

    /// <summary>
    /// Defaults to DataProcessingTypes.None, and the public constructor overwrites it with the
    /// value passed in.
    /// </summary>
    public DataProcessingTypes DataProcessingType = DataProcessingTypes.None;
    /// <summary>
    /// The constructor does not set this field, so it is null until assigned.
    /// </summary>
    public Mapping ElementMap;



    public DIElementMappings(string dataColumnName, string diElementType, DataProcessingTypes dataProcessingType)
    {
        this.DataColumnName = dataColumnName;
        this.DIElementType = diElementType;
        this.DataProcessingType = dataProcessingType;
    }

    private DIElementMappings() { }
}

namespace DX_STATA.Classes
{
    /// <summary>
    /// Fixed texts of the mapping step: the "[Default]" marker that DataSource replaces with the
    /// default values, the DI element names of DataSource.DIElements, and the column names of the
    /// mapped-columns table (also the language keys of their grid captions).
    /// </summary>
    public sealed class Constants
    {
        public static readonly Constants Default = new Constants();

        public readonly string DefaultCaption = "[Default]";
        public readonly string Area = "Area";
        public readonly string DataValue = "Data Value";
        public readonly string DeleteRowCaption = "Delete";
        public readonly string StataLabelCaption = "STATA Label";
        public readonly string SasLabelCaption = "SAS Label";
        public readonly string DiElements = "DI Elements";
        public readonly string HasValue = "Has Value";
        public readonly string Indicator = "Indicator";
        public readonly string Unit = "Unit";
        public readonly string SubgroupVals = "Subgroup";
        public readonly string Age = "Age";
        public readonly string Sex = "Sex";
        public readonly string Location = "Location";
        public readonly string Others = "Others";
    }
}

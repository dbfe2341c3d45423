namespace DX_STATA.Classes
{
    /// <summary>The two kinds of source file: a Stata XML export or a worksheet read as "SAS".</summary>
    public enum SourceType
    {
        SasFile,
        XMLFile
    }

    /// <summary>The recent-list sections of the pref files (see Utility.findMRUString).</summary>
    public enum MRUKey
    {
        MRU_DATABASES,
        MRU_DI4_DATABASES,
        MRU_LANGUAGE,
        MRU_REPORTS,
        MRU_SPREADSHEETS,
        MRU_TEMPLATES,
        MRU_SPS,
        MRU_SPO,
        MRU_SAS,
        MRU_STATA
    }

    /// <summary>
    /// Messages shown through Utility.ShowMsg; the number picks the language key "MSG_" + number,
    /// so the numbers are those of the suite's language file.
    /// </summary>
    public enum MessageStrings
    {
        APPLICATION_ERROR = -1,
        CONFIRM_TO_EXIT = 1,
        INVALID_FILE_FORMAT = 4,
        NO_RECORDS_FOUND = 5,
        SELECT_DATABASE = 6,
        ENTER_FILENAME = 10,
        RESTART_APPLICATION = 11,
        ENTRY_CANNOT_BE_BLANK = 12,
        INVALID_VALUE = 13,
        INVALID_FILE_SELECTION = 17,
        PATH_NOT_FOUND = 30,
        CREATE_DATABASE = 31,
        REVIEW_MAPPINGS = 32
    }

    /// <summary>frmAddTime hands back the time period typed.</summary>
    public delegate void TimeEventHandler(string sTime);

    /// <summary>frmAddSource hands back the source as PUBLISHER_TITLE_YEAR.</summary>
    public delegate void SourceEventHandler(string sSource);

    /// <summary>frmDataValueMapping hands back the value mapping and the combo lists.</summary>
    public delegate void DataValueEventHandler(Mapping elementMap, DX_STATA.Forms.DataValueMappingComboData comboData);

    /// <summary>DataSource reports its progress count.</summary>
    public delegate void dataSourceEventHandler(int value);
}

/// <summary>How a column mapping is processed: per column, per data row, as default, or not.</summary>
public enum DataProcessingTypes
{
    Column,
    Row,
    Default,
    None
}

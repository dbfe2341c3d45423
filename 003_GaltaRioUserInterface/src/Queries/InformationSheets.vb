Namespace Queries

    ''' <summary>The information sheet an information form shows (frmDE_Information.SetParams).</summary>
    Public Enum InformationSheets
        ''' <summary>
        ''' GetInformationLabel reads Indicator and IndicatorMetadata as indicators, Area and
        ''' AreaMetaData as areas, and every other sheet, Areas included, as a classification.
        ''' </summary>
        Indicator = 0
        Area = 1
        Areas = 2
        Source = 3
        IUS = 4
        IndicatorClassifications = 5
        DT = 6
        Metadata = 7
        IndicatorMetadata = 8
        AreaMetaData = 9
        SourceMetadata = 10
        ShowIMASAll = 11
    End Enum

End Namespace

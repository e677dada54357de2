Namespace Attributes

    ''' <summary>
    ''' Keys that the report, summary, column and row properties hand to LocCategory,
    ''' LocDescription and LocDisplayName through NameOf. The attributes look them up in
    ''' PropertyLanguageResource with their Cat_, Desc_ and Property_ prefixes.
    ''' </summary>
    Friend Module LocKeys
        ''' <summary>
        ''' NameOf of a constant yields its identifier, not its value, so each value is kept equal
        ''' to its name; a key then reaches the same resource entry whether it is read by NameOf or
        ''' directly. The Column keys serve the column properties.
        ''' </summary>
        Friend Const ColumnAppearance As String = "ColumnAppearance"
        Friend Const ColumnCustomHeaderText As String = "ColumnCustomHeaderText"
        Friend Const ColumnFieldName As String = "ColumnFieldName"
        Friend Const ColumnGeneral As String = "ColumnGeneral"
        Friend Const ColumnWidth As String = "ColumnWidth"
        ''' <summary>
        ''' ColumnWidthPrint is a key of its own, so its resource texts stay apart from those of
        ''' ColumnWidth.
        ''' </summary>
        Friend Const ColumnWidthPrint As String = "ColumnWidthPrint"
        ''' <summary>
        ''' Report keys serve the report properties; the Summary keys below repeat most of them
        ''' (AllowImageUpscaling, CustomMargins with its four sides, Desc, General, Landscape,
        ''' Margins, Name) under their own prefix, so report and summary texts can differ.
        ''' </summary>
        Friend Const ReportAllowImageUpscaling As String = "ReportAllowImageUpscaling"
        Friend Const ReportColumnsSizeToFit As String = "ReportColumnsSizeToFit"
        ''' <summary>
        ''' ReportCustomMargins and its Bottom, Left, Right and Top keys are separate entries, so
        ''' each side carries its own name and description.
        ''' </summary>
        Friend Const ReportCustomMargins As String = "ReportCustomMargins"
        Friend Const ReportCustomMarginsBottom As String = "ReportCustomMarginsBottom"
        Friend Const ReportCustomMarginsLeft As String = "ReportCustomMarginsLeft"
        Friend Const ReportCustomMarginsRight As String = "ReportCustomMarginsRight"
        Friend Const ReportCustomMarginsTop As String = "ReportCustomMarginsTop"
        Friend Const ReportDesc As String = "ReportDesc"
        Friend Const ReportDynamicColumns As String = "ReportDynamicColumns"
        Friend Const ReportGeneral As String = "ReportGeneral"
        Friend Const ReportLandscape As String = "ReportLandscape"
        Friend Const ReportMargins As String = "ReportMargins"
        Friend Const ReportName As String = "ReportName"
        Friend Const ReportReport As String = "ReportReport"
        Friend Const ReportRowHeight As String = "ReportRowHeight"
        Friend Const ReportTitle As String = "ReportTitle"
        ''' <summary>
        ''' Row keys cover only custom header text, field name and the General key.
        ''' </summary>
        Friend Const RowCustomHeaderText As String = "RowCustomHeaderText"
        Friend Const RowFieldName As String = "RowFieldName"
        Friend Const RowGeneral As String = "RowGeneral"
        Friend Const SummaryAllowImageUpscaling As String = "SummaryAllowImageUpscaling"
        Friend Const SummaryCustomMargins As String = "SummaryCustomMargins"
        Friend Const SummaryCustomMarginsBottom As String = "SummaryCustomMarginsBottom"
        Friend Const SummaryCustomMarginsLeft As String = "SummaryCustomMarginsLeft"
        Friend Const SummaryCustomMarginsRight As String = "SummaryCustomMarginsRight"
        Friend Const SummaryCustomMarginsTop As String = "SummaryCustomMarginsTop"
        Friend Const SummaryDesc As String = "SummaryDesc"
        ''' <summary>
        ''' SummaryEntityTitleField and the two SummaryKeyColumnWidth keys have no Report
        ''' counterpart in this module.
        ''' </summary>
        Friend Const SummaryEntityTitleField As String = "SummaryEntityTitleField"
        Friend Const SummaryGeneral As String = "SummaryGeneral"
        Friend Const SummaryKeyColumnWidthAuto As String = "SummaryKeyColumnWidthAuto"
        Friend Const SummaryKeyColumnWidthPercentage As String = "SummaryKeyColumnWidthPercentage"
        Friend Const SummaryLandscape As String = "SummaryLandscape"
        Friend Const SummaryMargins As String = "SummaryMargins"
        Friend Const SummaryName As String = "SummaryName"
        Friend Const SummarySummary As String = "SummarySummary"
    End Module

End Namespace

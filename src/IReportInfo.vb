' Describes what a caller needs to set up and run one report: where its template file lives, the
' PerpetuumSoft report slot that renders it, its titles, data source and page orientation, and
' options for the shared master page. InitialiseReport takes design-mode and slot-only flags and
' returns a Boolean.
Imports PerpetuumSoft.Reporting.Components
Imports PerpetuumSoft.Reporting.DOM

Public Interface IReportInfo
    ReadOnly Property SourceFilePath As String
    Function InitialiseReport(Optional ByVal designMode As Boolean = False, Optional ByVal fileSlotOnly As Boolean = False) As Boolean
    Property ReportSlot As ReportSlot
    Property ReportName As String
    Property ReportTitle As String
    Property ReportTitleSuffix As String
    Property ReportDataSourceName As String
    Property PageOrientation As PageOrientation
    ReadOnly Property DataSourceObj As Object
    Property SourceFileName As String
    Property TreeRootText As String
    Property MasterPageHeader As String
    ''' <summary>
    ''' Written fully qualified because the Rendering namespace is not among this file's imports.
    ''' </summary>
    Property ExceptionMode As PerpetuumSoft.Reporting.Rendering.ExceptionMode
    Property ShowPeriodOnMaster As Boolean
    Property ShowFilterOnMaster As Boolean
    Property ShowContentButton As Boolean
    Property HasMaster As Boolean
End Interface

' Configures the tax code summary report, which runs with a master. InitialiseReport sets the
' template and data source names, the two-line master header and the master filter and period
' flags, fills the transaction business object with type None and returns PrepareReport's result.
' GetReportParams adds nothing.
Option Explicit On
Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business
Imports PerpetuumSoft.Reporting
Imports PerpetuumSoft.Reporting.DOM
Imports PerpetuumSoft.Reporting.Export
Imports PerpetuumSoft.Reporting.Data
Imports PerpetuumSoft.Reporting.Rendering
Imports PerpetuumSoft.Reporting.Export.Settings


Namespace Reports
Public Class TaxSummaryTaxCodeInfo
    Inherits ReportInfo(Of TransactionReportBBS)

    Sub New()
        MyBase.new()
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = "acct_taxcodes_peom"
        HasMaster = True
        ReportDataSourceName = "Detail"
        ShowContentButton = False
        ' vbNewLine splits the master header into two lines.
        MasterPageHeader = "Tax Code Summary" & vbNewLine &
                            " Former Employees Of Example Enterprises"
        ShowFilterOnMaster = True
        ShowPeriodOnMaster = True
        DataSource.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
        ' No empty-data check comes before this call, and fileSlotOnly is not forwarded.
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class
End Namespace

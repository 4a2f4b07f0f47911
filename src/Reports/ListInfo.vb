Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business

Namespace Reports
''' <summary>
''' Listing of the program's accounts.
''' </summary>
Public Class ListAccountCodeInfo
    Inherits ReportInfo(Of BusinessBindingSource(Of AccountBO))

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = "ListAccountCodes"
        ReportDataSourceName = "Detail"
        DataSource.SourceBO.FillAll()
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class

''' <summary>
''' Listing of the program's tax codes.
''' </summary>
Public Class ListTaxCodeInfo
    Inherits ReportInfo(Of BusinessBindingSource(Of TaxCodeBO))

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = "ListTaxCodes"
        ReportDataSourceName = "Detail"
        DataSource.SourceBO.FillAll()
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class
End Namespace

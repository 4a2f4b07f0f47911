Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business

Namespace Reports
''' <summary>
''' A listing of the program's records of one kind, without a master page. The template and the
''' fill are given by each listing below.
''' </summary>
Public MustInherit Class ListInfo(Of TBO As {BusinessLayer, New})
    Inherits ReportInfo(Of BusinessBindingSource(Of TBO))

    Private ReadOnly _templateName As String
    Private ReadOnly _fill As Action(Of TBO)

    Protected Sub New(templateName As String, fill As Action(Of TBO))
        MyBase.New()
        _templateName = templateName
        _fill = fill
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = _templateName
        ReportDataSourceName = "Detail"
        _fill(DataSource.SourceBO)
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class

''' <summary>
''' Listing of the program's accounts.
''' </summary>
Public Class ListAccountCodeInfo
    Inherits ListInfo(Of AccountBO)

    Public Sub New()
        MyBase.New("ListAccountCodes", Sub(accounts) accounts.FillAll())
    End Sub
End Class

''' <summary>
''' Listing of the program's tax codes.
''' </summary>
Public Class ListTaxCodeInfo
    Inherits ListInfo(Of TaxCodeBO)

    Public Sub New()
        MyBase.New("ListTaxCodes", Sub(taxCodes) taxCodes.FillAll())
    End Sub
End Class
End Namespace

Imports FenlaBex.Business

Namespace Reports
''' <summary>
''' A report over every transaction of the selection, printed with a master page whose header
''' names it. The template and header are given by each report below.
''' </summary>
Public MustInherit Class TransactionMasterReportInfo
    Inherits ReportInfo(Of TransactionReportBBS)

    Private ReadOnly _templateName As String
    Private ReadOnly _header As String

    Protected Sub New(templateName As String, header As String)
        MyBase.New()
        _templateName = templateName
        _header = header
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = _templateName
        HasMaster = True
        ReportDataSourceName = "Detail"
        MasterPageHeader = _header
        DataSource.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class

''' <summary>
''' Summed by account type, then tax code.
''' </summary>
Public Class TaxSummaryAccountTypeTaxCodeInfo
    Inherits TransactionMasterReportInfo

    Public Sub New()
        MyBase.New("TaxSummaryAccountTypeTaxCode", "Tax Summary by Account Type")
    End Sub
End Class

''' <summary>
''' Summed by tax code, then account type.
''' </summary>
Public Class TaxSummaryTaxCodeAccountTypeInfo
    Inherits TransactionMasterReportInfo

    Public Sub New()
        MyBase.New("TaxSummaryTaxCodeAccountType", "Tax Summary by Tax Code and Account Type")
    End Sub
End Class

''' <summary>
''' Each transaction with its tax code and tax amounts.
''' </summary>
Public Class TaxDetailsInfo
    Inherits TransactionMasterReportInfo

    Public Sub New()
        MyBase.New("TaxDetails", "Tax Detail")
    End Sub
End Class

''' <summary>
''' Summed by account.
''' </summary>
Public Class TransactionSummaryByAccountInfo
    Inherits TransactionMasterReportInfo

    Public Sub New()
        MyBase.New("TransactionSummaryByAccount", "Transaction Summary by Account")
    End Sub
End Class
End Namespace

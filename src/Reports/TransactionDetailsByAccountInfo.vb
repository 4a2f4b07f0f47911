Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business
Imports PerpetuumSoft.Reporting
Imports PerpetuumSoft.Reporting.DOM
Imports PerpetuumSoft.Reporting.Export
Imports PerpetuumSoft.Reporting.Data
Imports PerpetuumSoft.Reporting.Rendering
Imports PerpetuumSoft.Reporting.Export.Settings

Namespace Reports
''' <summary>
''' Landscape transaction report by account. Its title suffix and record type parameter come from
''' the type given at construction.
''' </summary>
Public Class TransactionDetailsByAccountInfo
    Inherits ReportInfo(Of TransactionReportBBS)


    ''' <summary>
    ''' Read when the title suffix is chosen and when the gshrepRecordType parameter is set.
    ''' </summary>
    Private _transactionType As TransactionBO.FenlaBexTransactionTypes

    ''' <summary>
    ''' default constructor is a dummy
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(Optional transactionType As TransactionBO.FenlaBexTransactionTypes = TransactionBO.FenlaBexTransactionTypes.None)
        ' With no argument, _transactionType is None.
        MyBase.New()

        _transactionType = transactionType

    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)
        ' We load in this one as we are in report mode, not designer mode.
        If e.Parameters.Count > 0 Then
            ' gov parameter filter
            e.Parameters("gshrepRecordType").Value = _transactionType
        End If

    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean

        SourceFileName = "TransactionReportByAccount"
        HasMaster = True
        PageOrientation = DOM.PageOrientation.Landscape

        ReportDataSourceName = "Detail"
        ReportName = "Transaction Report by Account"
        TreeRootText = "Accounts"
        ShowContentButton = True
        MasterPageHeader = "PEOM DETAILED REPORT BY ACCOUNTS"
        ' Only Capital and Income get a suffix. Every other value leaves the suffix empty.
        Select Case _transactionType
            Case TransactionBO.FenlaBexTransactionTypes.Capital
                ReportTitleSuffix = " CAPITAL TRANSACTIONS"
            Case TransactionBO.FenlaBexTransactionTypes.Income
                ReportTitleSuffix = " INCOME TRANSACTIONS"
            Case Else
                ReportTitleSuffix = ""
        End Select

        ' The fill does not depend on _transactionType. _transactionType reaches the report only
        ' through the gshrepRecordType parameter and the title suffix.
        DataSource.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)

        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class
End Namespace

Imports FenlaBex.Business

Namespace Reports
''' <summary>
''' Transaction report by date, of every type or of the type given at construction.
''' </summary>
Public Class TransactionDetailsByDateInfo
    Inherits ReportInfo(Of TransactionReportBBS)

    ''' <summary>
    ''' This value goes to the template only as the gshrepRecordType parameter in GetReportParams.
    ''' </summary>
    Private _transactionType As TransactionBO.FenlaBexTransactionTypes

    ''' <summary>
    ''' The default, None (0), stands for every type.
    ''' </summary>
    Sub New(Optional transactionType As TransactionBO.FenlaBexTransactionTypes = TransactionBO.FenlaBexTransactionTypes.None)
        MyBase.New()
        _transactionType = transactionType
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)
        ' The value is set only when the template declares parameters. It is passed as the enum
        ' value itself, not as its number.
        If e.Parameters.Count > 0 Then
            e.Parameters("gshrepRecordType").Value = _transactionType
        End If
    End Sub

    ''' <summary>
    ''' The template name, master settings and data source name are all set before PrepareReport is
    ''' called.
    ''' </summary>
    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        SourceFileName = "TransactionReportByDate"
        HasMaster = True
        ReportDataSourceName = "Detail"
        MasterPageHeader = "Transaction Detail"
        ' None loads the transactions of every type in the selection, whatever type was given at
        ' construction.
        DataSource.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
        Return PrepareReport(designMode, False, Nothing)
    End Function

End Class
End Namespace

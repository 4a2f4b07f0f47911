Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business
Imports System.ComponentModel

Namespace Reports
''' <summary>
''' We set ToolBoxItem attribute to force the report template to show this object
''' in grid that is then bound to scope variable.
''' </summary>
''' <remarks></remarks>
<ToolboxItem(True)>
Public Class TransactionReportBBS
    Inherits BusinessBindingSource(Of TransactionReportBO)

    ''' <summary>
    ''' The transaction reports, TaxSummaryTaxCodeInfo and TransactionDetailsByAccountInfo among
    ''' them, use this type as their report data source.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub


End Class
End Namespace

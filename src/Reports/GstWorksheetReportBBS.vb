Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business

Namespace Reports
''' <summary>
''' Binding source of the GST worksheet: the selected period's totals by record type.
''' </summary>
Public Class GstWorksheetReportBBS
    Inherits BusinessBindingSource(Of GstWorksheetBO)

End Class
End Namespace

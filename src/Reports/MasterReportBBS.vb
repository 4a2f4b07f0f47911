' Binding source whose business object type is MasterReportBO; the constructor adds nothing.
Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business

Namespace Reports
Public Class MasterReportBBS
    Inherits BusinessBindingSource(Of MasterReportBO)

    Public Sub New()
        MyBase.new
    End Sub
End Class
End Namespace

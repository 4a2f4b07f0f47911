Imports MicroFour.StrataFrame.Business
Imports FenlaBex.Business
Imports System.ComponentModel
Imports MicroFour.StrataFrame

Namespace Reports
''' <summary>
''' Selection object behind the title page. It adds only the one-time descriptor flag below.
''' </summary>
Public Class MasterReportBO
    Inherits SelectionBO

    Private Shared _areCustomDescriptorsEvaluated As Boolean = False

    ''' <summary>
    ''' We have to trap the setting of user selections in its own name space
    ''' as the calling stack is different (Assembly name will not be set) from
    ''' other business objects.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            ' The flag is read before it is set. So in this process the first read returns False
            ' and every later read returns True. This flag is separate from the one in
            ' TransactionReportBO.
            Dim blnEvaluated As Boolean = _areCustomDescriptorsEvaluated
            _areCustomDescriptorsEvaluated = True
            Return blnEvaluated
        End Get
    End Property

End Class
End Namespace

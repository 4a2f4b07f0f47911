' Plain stand-in for the PerpetuumSoft.Reporting export filters: they carry their settings only.
Imports System.ComponentModel

Namespace Reporting.Export
    Public Class ExtraParameters
    End Class

    Public MustInherit Class ExportFilter
        Inherits Component

        Protected Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ExtraParameters As ExtraParameters
    End Class
End Namespace

Namespace Reporting.Export.Pdf
    ''' <summary>
    ''' Compress and the two passwords change nothing here. In PerpetuumSoft they set the
    ''' compression and encryption of the written PDF file.
    ''' </summary>
    Public Class PdfExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Compress As Boolean
        Public Property UserPassword As String
        Public Property ChangePermissionsPassword As String
    End Class
End Namespace

Namespace Reporting.Export.Excel
    Public Class ExcelExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property WithoutPageBreaks As Boolean
    End Class
End Namespace

Namespace Reporting.Export.Xps
    Public Class XpsExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace Reporting.Export.Rtf
    Public Class RtfExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace Reporting.Export.Csv
    Public Class CsvExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Separator As Char
    End Class
End Namespace

Namespace Reporting.Export.OpenXML
    Public Class ExcelExportFilter
        Inherits ExportFilter

        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

' Sets up the worksheet report: InitialiseReport names the template and its data source, fills the
' source business object, and stops with a keyed message and False when that fill yields no rows;
' otherwise it returns PrepareReport's result. GetReportParams supplies no parameters.
Option Explicit On
Imports FenlaBex.Business
Imports MicroFour.StrataFrame.Business
Imports PerpetuumSoft.Reporting
Imports PerpetuumSoft.Reporting.DOM
Imports PerpetuumSoft.Reporting.Export
Imports PerpetuumSoft.Reporting.Data
Imports PerpetuumSoft.Reporting.Rendering
Imports PerpetuumSoft.Reporting.Export.Settings
Imports PerpetuumSoft.Reporting.Preview
Imports PerpetuumSoft.Reporting.Preview.Settings
Imports MicroFour.StrataFrame
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Messaging

Namespace Reports

Public Class GstWorksheetInfo
    Inherits ReportInfo(Of GstWorksheetReportBBS)

    Sub New()
        MyBase.new()
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)
    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
        Try
            SourceFileName = "GstWorksheetReport"
            ReportDataSourceName = "dsWorksheetAll"
            DataSource.SourceBO.FillBySelectedPeriod()
            ShowContentButton = False
            ' An empty fill ends here, so PrepareReport never runs for zero rows.
            If DataSource.SourceBO.Count = 0 Then
                MessageForm.ShowMessageByKey("NoRecordsToReport")
                Return False
            End If

            ' designMode passes through, but fileSlotOnly is not forwarded; False goes in its
            ' place.
            Return PrepareReport(designMode, False, Nothing)

        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw

        End Try
    End Function

End Class
End Namespace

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


Namespace Reports

''' <summary>
''' Title page report. Orientation picks the template, and the title, header and filter flags go in
''' as parameters.
''' </summary>
Public Class MasterInfo
    Inherits ReportInfo(Of MasterReportBBS)

    Sub New()
        MyBase.new()
    End Sub

    Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)
        ' Parameters are only assigned when the template declares some. Each name must match a
        ' parameter in the template.
        If e.Parameters.Count > 0 Then
            ' peom's report title page
            e.Parameters("peomrepTitle").Value = ReportTitle
            ' An empty header leaves the parameter's existing value in place.
            If MasterPageHeader.Length > 0 Then
                e.Parameters("peomrepPageHead").Value = MasterPageHeader
            End If

            e.Parameters("peomrepShowFilter").Value = ShowFilterOnMaster
            e.Parameters("peomrepShowPeriod").Value = ShowPeriodOnMaster
        End If
    End Sub

    Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional ReportSlotOnly As Boolean = False) As Boolean
        Try

            ' PageOrientation must be set before this call, because it picks which template file
            ' loads.
            If PageOrientation = DOM.PageOrientation.Landscape Then
                SourceFileName = "peom_master_landscape"
                ReportName = ""
            Else
                SourceFileName = "peom_master_portrait"
                ReportName = ""
            End If

            ' The master template is not bound to a named data source.
            ReportDataSourceName = ""

            ' As this is actually a frame report under tree control, we must
            ' set our custom behaviour to never throw rendering exceptions
            ' because the frame report will return false in the first 
            ' go through the RenderPrepare layout.
            ExceptionMode = Rendering.ExceptionMode.SkipFailed
            DataSource.SourceBO.FillAll()
            ' True only when PrepareReport succeeds. Otherwise the function ends without a Return
            ' and yields False.
            If PrepareReport(designMode, ReportSlotOnly, Nothing) Then
                Return True
            End If

        Catch ex As Exception
            Throw

        End Try
    End Function

End Class
End Namespace

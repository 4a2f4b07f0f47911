<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RssPreview
    Inherits MicroFour.StrataFrame.UI.Windows.Forms.StandardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ExtraParameters1 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim ExtraParameters2 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim ExtraParameters3 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim ExtraParameters4 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim ExtraParameters5 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim ExtraParameters6 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RssPreview))
        Me.ReportViewer1 = New PerpetuumSoft.Reporting.View.ReportViewer
        Me.PdfExportFilter1 = New PerpetuumSoft.Reporting.Export.Pdf.PdfExportFilter(Me.components)
        Me.ExcelExportFilter1 = New PerpetuumSoft.Reporting.Export.Excel.ExcelExportFilter(Me.components)
        Me.XpsExportFilter1 = New PerpetuumSoft.Reporting.Export.Xps.XpsExportFilter(Me.components)
        Me.RtfExportFilter1 = New PerpetuumSoft.Reporting.Export.Rtf.RtfExportFilter(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.CsvExportFilter1 = New PerpetuumSoft.Reporting.Export.Csv.CsvExportFilter(Me.components)
        Me.ExcelExportFilter2 = New PerpetuumSoft.Reporting.Export.OpenXML.ExcelExportFilter(Me.components)
        Me.SuspendLayout()
        '
        'ReportViewer1
        '
        Me.ReportViewer1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.ReportViewer1, "326")
        Me.HelpProvider1.SetHelpNavigator(Me.ReportViewer1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.ReportViewer1.Location = New System.Drawing.Point(0, 0)
        Me.ReportViewer1.Name = "ReportViewer1"
        Me.ReportViewer1.PageIndex = 0
        Me.ReportViewer1.ShowDesigner = False
        Me.HelpProvider1.SetShowHelp(Me.ReportViewer1, True)
        Me.ReportViewer1.ShowOpen = False
        Me.ReportViewer1.ShowRefresh = False
        Me.ReportViewer1.ShowSave = False
        Me.ReportViewer1.Size = New System.Drawing.Size(827, 495)
        Me.ReportViewer1.SplashForm = Nothing
        Me.ReportViewer1.TabIndex = 0
        Me.ReportViewer1.ViewMode = PerpetuumSoft.Reporting.View.ViewMode.WholePage
        '
        'PdfExportFilter1
        '
        Me.PdfExportFilter1.ChangePermissionsPassword = Nothing
        Me.PdfExportFilter1.Compress = True
        Me.PdfExportFilter1.ExtraParameters = ExtraParameters1
        Me.PdfExportFilter1.UserPassword = Nothing
        '
        'ExcelExportFilter1
        '
        Me.ExcelExportFilter1.ExtraParameters = ExtraParameters2
        Me.ExcelExportFilter1.WithoutPageBreaks = True
        '
        'XpsExportFilter1
        '
        Me.XpsExportFilter1.ExtraParameters = ExtraParameters3
        '
        'RtfExportFilter1
        '
        Me.RtfExportFilter1.ExtraParameters = ExtraParameters4
        '
        'CsvExportFilter1
        '
        Me.CsvExportFilter1.ExtraParameters = ExtraParameters5
        Me.CsvExportFilter1.Separator = Global.Microsoft.VisualBasic.ChrW(9)
        '
        'ExcelExportFilter2
        '
        Me.ExcelExportFilter2.ExtraParameters = ExtraParameters6
        '
        'RssPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 495)
        Me.Controls.Add(Me.ReportViewer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RssPreview"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Reports"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportViewer1 As PerpetuumSoft.Reporting.View.ReportViewer
    Friend WithEvents PdfExportFilter1 As PerpetuumSoft.Reporting.Export.Pdf.PdfExportFilter
    Friend WithEvents ExcelExportFilter1 As PerpetuumSoft.Reporting.Export.Excel.ExcelExportFilter
    Friend WithEvents XpsExportFilter1 As PerpetuumSoft.Reporting.Export.Xps.XpsExportFilter
    Friend WithEvents RtfExportFilter1 As PerpetuumSoft.Reporting.Export.Rtf.RtfExportFilter
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents CsvExportFilter1 As PerpetuumSoft.Reporting.Export.Csv.CsvExportFilter
    Friend WithEvents ExcelExportFilter2 As PerpetuumSoft.Reporting.Export.OpenXML.ExcelExportFilter

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RssSimpleForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RssSimpleForm))
        Dim ExtraParameters1 As PerpetuumSoft.Reporting.Export.ExtraParameters = New PerpetuumSoft.Reporting.Export.ExtraParameters
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ReportManager1 = New PerpetuumSoft.Reporting.Components.ReportManager(Me.components)
        Me.InlineReportSlot2 = New PerpetuumSoft.Reporting.Components.InlineReportSlot(Me.components)
        Me.PdfExportFilter1 = New PerpetuumSoft.Reporting.Export.Pdf.PdfExportFilter(Me.components)
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(35, 55)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Prepare"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(139, 55)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Design"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ReportManager1
        '
        Me.ReportManager1.DataSources = New PerpetuumSoft.Reporting.Components.ObjectPointerCollection(New String(-1) {}, New Object(-1) {})
        Me.ReportManager1.OwnerForm = Me
        Me.ReportManager1.Reports.AddRange(New PerpetuumSoft.Reporting.Components.ReportSlot() {Me.InlineReportSlot2})
        '
        'InlineReportSlot2
        '
        Me.InlineReportSlot2.DocumentStream = resources.GetString("ReportSlot1.DocumentStream")
        Me.InlineReportSlot2.ReportName = "DataReport"
        '
        'PdfExportFilter1
        '
        Me.PdfExportFilter1.Compress = True
        Me.PdfExportFilter1.ExtraParameters = ExtraParameters1
        '
        'RssSimpleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "RssSimpleForm"
        Me.Text = "RssSimpleForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportManager1 As PerpetuumSoft.Reporting.Components.ReportManager
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents InlineReportSlot2 As PerpetuumSoft.Reporting.Components.InlineReportSlot
    Friend WithEvents PdfExportFilter1 As PerpetuumSoft.Reporting.Export.Pdf.PdfExportFilter
End Class

' Runs an inline report slot from two buttons: Button1 calls Prepare, and Button2 opens the
' template designer. When the slot raises RenderCompleted, the handler added in the constructor
' shows a preview dialog, and the Using block disposes that dialog once it closes.
Imports PerpetuumSoft.Reporting
Imports PerpetuumSoft.Reporting.View
Imports PerpetuumSoft.Reporting.Components

Public Class RssSimpleForm

    Public Sub New()
        InitializeComponent()
        ' This must follow InitializeComponent, which creates InlineReportSlot2.
        AddHandler InlineReportSlot2.RenderCompleted, AddressOf ReportSlot_RenderCompleted
    End Sub

    Private Sub RssSimpleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Runs after the slot has rendered its report, opening it maximized as a dialog owned by this
    ''' form.
    ''' </summary>
    Private Sub ReportSlot_RenderCompleted(ByVal sender As Object, ByVal e As EventArgs)
        Using form = New PreviewForm(Me.InlineReportSlot2)
            form.WindowState = FormWindowState.Maximized
            form.ShowDialog(Me)
        End Using
    End Sub
    
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.InlineReportSlot2.DesignTemplate()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.InlineReportSlot2.Prepare()
    End Sub
End Class

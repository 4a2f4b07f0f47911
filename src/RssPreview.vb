' Shows a report in a PerpetuumSoft ReportViewer hosted on a StrataFrame form. A caller passes an
' IReportSource to the constructor, which hands it to the viewer. On Load the form hides the
' viewer's open, refresh, save and designer buttons and shows a single page at full size. Help
' requests from the form or the viewer are passed to the shared help system using the navigator
' and keyword set on HelpProvider1 for the sender.
#Region " Imports "

Imports System.Windows.Forms
Imports PerpetuumSoft.Reporting.Export
Imports PerpetuumSoft.Reporting.DOM
Imports PerpetuumSoft.Reporting.Components
Imports PerpetuumSoft.Reporting.Rendering
Imports PerpetuumSoft.Reporting.View
Imports PerpetuumSoft.Framework
Imports FenlaBex.Base
Imports MicroFour.StrataFrame.UI.Windows.Forms

#End Region

Public Class RssPreview
    Inherits StandardForm

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal reportSource As IReportSource)
        MyBase.New()
        InitializeComponent()
        ' This must come after InitializeComponent, because ReportViewer1 does not exist before
        ' that call.
        ReportViewer1.Source = reportSource
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub ReportViewer1_DocumentLoaded(ByVal sender As Object, ByVal e As EventArgs) Handles ReportViewer1.DocumentLoaded
    End Sub

    Private Sub RssPreview_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub
    
    Private Sub RssPreview_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested, ReportViewer1.HelpRequested
        Common.ShowHelp(HelpProvider1.GetHelpNavigator(sender), HelpProvider1.GetHelpKeyword(sender))
    End Sub

    Private Sub RssPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ReportViewer1.ShowOpen = False
        Me.ReportViewer1.ShowRefresh = False
        Me.ReportViewer1.ShowSave = False
        Me.ReportViewer1.ShowDesigner = False
        Me.ReportViewer1.ViewMode = ViewMode.SinglePage
        ' A factor of 1.0 shows the page at 100%.
        Me.ReportViewer1.Zoom = New Zoom(1.0R)
        Me.ReportViewer1.Refresh()

    End Sub

    Private Sub ReportViewer1_Executing(ByVal sender As Object, ByVal e As PerpetuumSoft.Reporting.Windows.Forms.ExecutingEventArgs)
        e.Handled = False
    End Sub

#End Region

End Class

' Plain stand-in for the PerpetuumSoft.Reporting viewer: shows the rendered lines of its Source.
Imports PerpetuumSoft.Reporting.Components

Namespace Reporting.View
    Public Enum ViewMode
        WholePage
        SinglePage
    End Enum

    Public Class Zoom
        Public Sub New(ByVal factor As Double)
            Me.Factor = factor
        End Sub

        Public ReadOnly Property Factor As Double
    End Class

    Public Class ReportViewer
        Inherits UserControl

        Private ReadOnly _text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                                     .WordWrap = False, .Dock = DockStyle.Fill}

        Public Event DocumentLoaded As EventHandler

        Public Sub New()
            Controls.Add(_text)
        End Sub

        Public Property Source As IReportSource
        Public Property ShowContent As Boolean
        Public Property ShowOpen As Boolean
        Public Property ShowRefresh As Boolean
        Public Property ShowSave As Boolean
        Public Property ShowDesigner As Boolean
        Public Property ViewMode As ViewMode
        Public Property Zoom As Zoom
        Public Property PageIndex As Integer
        Public Property SplashForm As Form

        ''' <summary>
        ''' The lines are read once, on load. Zoom, ViewMode, PageIndex, SplashForm and the Show
        ''' flags are ignored here, while PerpetuumSoft's viewer zooms, pages and sets its toolbar
        ''' by them.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Source Is Nothing Then Return
            _text.Lines = Source.RenderedLines.ToArray
            RaiseEvent DocumentLoaded(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PreviewForm
        Inherits Form

        Public Sub New(ByVal source As IReportSource)
            ReportViewer = New ReportViewer With {.Source = source, .Dock = DockStyle.Fill}
            Controls.Add(ReportViewer)
            Text = "Preview"
        End Sub

        Public ReadOnly Property ReportViewer As ReportViewer
    End Class
End Namespace

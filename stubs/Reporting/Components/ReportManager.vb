' Plain stand-in for the PerpetuumSoft.Reporting renderer: the report slots and the named data
' sources their templates read.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Reporting.Components
    Public Class ReportManager
        Inherits Component

        Public Sub New()
            Reports = New ReportSlotCollection(Me)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property DataSources As New ObjectPointerCollection
        Public ReadOnly Property Reports As ReportSlotCollection
        Public Property OwnerForm As Form
    End Class

    Public Class ReportSlotCollection
        Inherits Collection(Of ReportSlot)

        Private ReadOnly _manager As ReportManager

        Friend Sub New(ByVal manager As ReportManager)
            _manager = manager
        End Sub

        Public Shadows Function Add(ByVal slot As ReportSlot) As ReportSlot
            MyBase.Add(slot)
            Return slot
        End Function

        Public Sub AddRange(ByVal slots As ReportSlot())
            For Each slot As ReportSlot In slots
                Add(slot)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ReportSlot)
            item.Manager = _manager
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>
    ''' Objects by name.
    ''' </summary>
    Public Class ObjectPointerCollection
        Private ReadOnly _objects As New Dictionary(Of String, Object)

        Public Sub New()
        End Sub

        Public Sub New(ByVal names As String(), ByVal objects As Object())
            For index As Integer = 0 To names.Length - 1
                Add(names(index), objects(index))
            Next
        End Sub

        Public Sub Add(ByVal name As String, ByVal value As Object)
            _objects(name) = value
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _objects(name)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Prints the rendered lines of Source, as many to a page as fit.
    ''' </summary>
    Public Class ReportPrintDocument
        Inherits Printing.PrintDocument

        Private _next As Integer

        Public Property Source As IReportSource

        Protected Overrides Sub OnBeginPrint(ByVal e As Printing.PrintEventArgs)
            _next = 0
            MyBase.OnBeginPrint(e)
        End Sub

        ''' <summary>
        ''' Prints each rendered text line in a 9-point monospace font, with tabs as two spaces,
        ''' filling the margin box page by page; the PerpetuumSoft print document instead prints the
        ''' report's laid-out pages.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(ByVal e As Printing.PrintPageEventArgs)
            Dim lines As List(Of String) = Source.RenderedLines
            Using font As New Font(FontFamily.GenericMonospace, 9)
                Dim y As Single = e.MarginBounds.Top
                Do While _next < lines.Count AndAlso y + font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                    e.Graphics.DrawString(lines(_next).Replace(vbTab, "  "), font, Brushes.Black, e.MarginBounds.Left, y)
                    y += font.GetHeight(e.Graphics)
                    _next += 1
                Loop
            End Using
            e.HasMorePages = _next < lines.Count
            MyBase.OnPrintPage(e)
        End Sub
    End Class
End Namespace

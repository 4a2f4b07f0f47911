' Plain stand-in for the PerpetuumSoft.Reporting designer: the template's XML for editing, with a
' "Save as" and a "Close" action. "Save as" first puts the edited XML into the attached document,
' as a designer edits it in place. Each raises Executing; unless a handler sets Handled, "Save as"
' saves the document into the slot and "Close" closes the designer.
Imports PerpetuumSoft.Framework.Serialization
Imports PerpetuumSoft.Reporting.Components
Imports PerpetuumSoft.Reporting.DOM

Namespace Reporting.Designer
    Public Class DesignerForm
        Inherits Form

        Public Sub New()
            Designer = New ReportDesigner With {.Dock = DockStyle.Fill}
            Controls.Add(Designer)
            Text = "Designer"
            Size = New Size(700, 500)
        End Sub

        Public ReadOnly Property Designer As ReportDesigner
    End Class

    Public Class ReportDesigner
        Inherits UserControl

        Private ReadOnly _text As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        Private _slot As ReportSlot
        Private _document As Document

        Public Sub New()
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            Actions.Add("Save as", New DesignerAction(Sub() _slot.SaveReport(_document), AddressOf ApplyEdits))
            Actions.Add("Close", New DesignerAction(Sub() FindForm().Close()))
            For Each action In Actions
                Dim button As New Button With {.Text = action.Key, .AutoSize = True}
                AddHandler button.Click, Sub() action.Value.Execute(Me)
                buttons.Controls.Add(button)
            Next
            Controls.Add(_text)
            Controls.Add(buttons)
        End Sub

        Public Property DataSourceManager As ObjectPointerCollection
        Public ReadOnly Property Actions As New Dictionary(Of String, DesignerAction)

        Public Sub AttachDocument(ByVal slot As ReportSlot, ByVal document As Document)
            _slot = slot
            _document = document
            _text.Text = XSerializationManager.Write(document)
        End Sub

        ''' <summary>
        ''' Unlike the visual designer, an edit here can fail: if the serializer cannot read the
        ''' XML, it throws before Executing is raised, and nothing is saved.
        ''' </summary>
        Private Sub ApplyEdits()
            Dim edited = CType(XSerializationManager.Read(New IO.StringReader(_text.Text)), Document)
            _document.Title = edited.Title
            _document.MasterReport = edited.MasterReport
            _document.Parameters = edited.Parameters
            _document.Items = edited.Items
        End Sub
    End Class

    Public Class DesignerAction
        Private ReadOnly _work As Action
        Private ReadOnly _first As Action

        Public Event Executing As EventHandler(Of Windows.Forms.ExecutingEventArgs)

        Friend Sub New(ByVal work As Action, Optional ByVal first As Action = Nothing)
            _work = work
            _first = first
        End Sub

        Friend Sub Execute(ByVal sender As Object)
            If _first IsNot Nothing Then _first()
            Dim e As New Windows.Forms.ExecutingEventArgs
            RaiseEvent Executing(sender, e)
            If Not e.Handled Then _work()
        End Sub
    End Class
End Namespace

Namespace Reporting.Windows.Forms
    Public Class ExecutingEventArgs
        Inherits EventArgs

        Public Property Handled As Boolean
    End Class
End Namespace

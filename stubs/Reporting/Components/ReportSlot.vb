' Plain stand-in for the PerpetuumSoft.Reporting renderer: a slot holds one template and renders it
' to text lines: the master's lines, the title, then each Text and DataBand in order.
Imports System.ComponentModel
Imports System.Globalization
Imports PerpetuumSoft.Framework.Serialization
Imports PerpetuumSoft.Reporting.DOM
Imports PerpetuumSoft.Reporting.Rendering

Namespace Reporting.Components
    Public Interface IReportSource
        ReadOnly Property RenderedLines As List(Of String)
    End Interface

    Public MustInherit Class ReportSlot
        Inherits Component
        Implements IReportSource

        Private _document As Document
        Private _lines As List(Of String)

        Public Event GetReportParameter As EventHandler(Of GetReportParameterEventArgs)
        Public Event RenderCompleted As EventHandler

        Public Property ReportName As String = ""
        Public Property ExceptionMode As ExceptionMode
        Public Property Manager As ReportManager

        ''' <summary>
        ''' The template's XML where the slot keeps it.
        ''' </summary>
        Protected MustOverride Property Template As String

        Public Property Document As Document
            Get
                If _document Is Nothing Then LoadReport()
                Return _document
            End Get
            Set(ByVal value As Document)
                _document = value
            End Set
        End Property

        Public Function LoadReport() As Document
            ' Reads only the simple XML form that XSerializationManager writes, not
            ' PerpetuumSoft's own template format.
            _document = CType(XSerializationManager.Read(New IO.StringReader(Template)), Document)
            Return _document
        End Function

        Public Sub SaveReport(ByVal document As Document)
            Template = XSerializationManager.Write(document)
            _document = document
        End Sub

        Public ReadOnly Property RenderedLines As List(Of String) Implements IReportSource.RenderedLines
            Get
                If _lines Is Nothing Then RenderDocument()
                Return _lines
            End Get
        End Property

        Public Sub Prepare()
            RenderDocument()
            RaiseEvent RenderCompleted(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Shows the template as editable XML text in a dialog, where PerpetuumSoft opens its
        ''' visual report designer.
        ''' </summary>
        Public Sub DesignTemplate()
            Using designer As New Designer.DesignerForm
                If Manager IsNot Nothing Then designer.Designer.DataSourceManager = Manager.DataSources
                designer.Designer.AttachDocument(Me, Document)
                designer.ShowDialog(If(Manager Is Nothing, Nothing, Manager.OwnerForm))
            End Using
        End Sub

        ''' <summary>
        ''' Produces plain text lines, not laid-out pages as the PerpetuumSoft renderer does.
        ''' GetReportParameter is raised once, before anything renders, so handlers can set
        ''' parameter values. A grouped band gives one line per key, with every other listed field
        ''' summed as a Double.
        ''' </summary>
        Public Function RenderDocument() As Document
            Dim doc As Document = Document
            Dim parameters = doc.Parameters.ToDictionary(Function(p) p.Name)
            RaiseEvent GetReportParameter(Me, New GetReportParameterEventArgs(parameters))
            Dim lines As New List(Of String)
            If doc.MasterReport IsNot Nothing AndAlso Manager IsNot Nothing Then
                For Each slot As ReportSlot In Manager.Reports
                    If slot IsNot Me AndAlso slot.ReportName = doc.MasterReport Then
                        slot.RenderDocument()
                        lines.AddRange(slot._lines)
                    End If
                Next
            End If
            lines.Add(doc.Title)
            For Each item As Object In doc.Items
                Try
                    If TypeOf item Is TextItem Then
                        lines.Add(Fill(CType(item, TextItem).Value, parameters))
                    Else
                        RenderBand(CType(item, DataBand), parameters, lines)
                    End If
                Catch ex As Exception When ExceptionMode = ExceptionMode.SkipFailed
                End Try
            Next
            _lines = lines
            Return doc
        End Function

        Private Sub RenderBand(ByVal band As DataBand, ByVal parameters As Dictionary(Of String, Parameter), ByVal lines As List(Of String))
            If band.Visible IsNot Nothing AndAlso Not CBool(parameters(band.Visible).Value) Then Return
            Dim source As Object = Manager.DataSources(band.DataSource)
            Dim properties = CType(source, ITypedList).GetItemProperties(Nothing)
            Dim table As New DataTable
            For Each field As PropertyDescriptor In properties
                table.Columns.Add(field.Name, If(Nullable.GetUnderlyingType(field.PropertyType), field.PropertyType))
            Next
            For Each row As Object In CType(source, IEnumerable)
                table.Rows.Add(properties.Cast(Of PropertyDescriptor).Select(Function(f) If(f.GetValue(row), DBNull.Value)).ToArray)
            Next
            Dim filter As String = Fill(band.Filter, parameters)
            Dim order As String = If(band.Sort, band.GroupBy)
            Dim rows As DataRow() = If(order Is Nothing, table.Select(filter).OrderBy(Function(r) table.Rows.IndexOf(r)).ToArray, table.Select(filter, order))
            Dim fields As String() = band.Fields.Split(","c)
            If band.GroupBy Is Nothing Then
                lines.AddRange(rows.Select(Function(r) String.Join(vbTab, fields.Select(Function(f) Format(r(f))))))
                Return
            End If
            Dim keys As String() = band.GroupBy.Split(","c)
            For Each group In rows.GroupBy(Function(r) String.Join(vbTab, keys.Select(Function(k) Format(r(k)))))
                lines.Add(String.Join(vbTab, fields.Select(Function(f) If(keys.Contains(f), Format(group.First()(f)),
                    Format(group.Sum(Function(r) If(r.IsNull(f), 0, Convert.ToDouble(r(f)))))))))
            Next
        End Sub

        Private Shared Function Fill(ByVal text As String, ByVal parameters As Dictionary(Of String, Parameter)) As String
            If text Is Nothing Then Return Nothing
            For Each parameter As Parameter In parameters.Values
                Dim value As Object = parameter.Value
                If TypeOf value Is [Enum] Then value = Convert.ToInt64(value)
                text = text.Replace("{" & parameter.Name & "}", Format(value))
            Next
            Return text
        End Function

        Private Shared Function Format(ByVal value As Object) As String
            Return Convert.ToString(value, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>
    ''' A slot that keeps its template in DocumentStream.
    ''' </summary>
    Public Class InlineReportSlot
        Inherits ReportSlot

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property DocumentStream As String

        Protected Overrides Property Template As String
            Get
                Return DocumentStream
            End Get
            Set(ByVal value As String)
                DocumentStream = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A slot that keeps its template in the file FilePath.
    ''' </summary>
    Public Class FileReportSlot
        Inherits ReportSlot

        Public Property FilePath As String

        Protected Overrides Property Template As String
            Get
                Return IO.File.ReadAllText(FilePath)
            End Get
            Set(ByVal value As String)
                IO.File.WriteAllText(FilePath, value)
            End Set
        End Property
    End Class

    Public Class GetReportParameterEventArgs
        Inherits EventArgs

        Public Sub New(ByVal parameters As Dictionary(Of String, Parameter))
            Me.Parameters = parameters
        End Sub

        Public ReadOnly Property Parameters As Dictionary(Of String, Parameter)
    End Class
End Namespace

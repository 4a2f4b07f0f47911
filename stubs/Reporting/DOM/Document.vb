' Plain stand-in for the PerpetuumSoft.Reporting renderer: a report template, kept as XML of the
' form <Document Title="..."><Parameter Name="p"/><Text Value="{p}"/><DataBand .../></Document>.
Imports System.Xml.Serialization

Namespace Reporting.DOM
    Public Class Document
        <XmlAttribute> Public Property Title As String = ""
        ''' <summary>
        ''' The ReportName of the slot whose lines come first; Nothing for none.
        ''' </summary>
        <XmlAttribute> Public Property MasterReport As String
        <XmlElement("Parameter")> Public Property Parameters As New List(Of Parameter)
        <XmlElement("Text", GetType(TextItem)), XmlElement("DataBand", GetType(DataBand))>
        Public Property Items As New List(Of Object)
    End Class

    Public Class Parameter
        <XmlAttribute> Public Property Name As String
        <XmlIgnore> Public Property Value As Object
    End Class

    Public Class TextItem
        ''' <summary>
        ''' {name} stands for the value of parameter name.
        ''' </summary>
        <XmlAttribute> Public Property Value As String
    End Class

    ''' <summary>
    ''' A line per row of the named data source, or per GroupBy value with the other fields summed.
    ''' Filter is a row filter over the fields, Sort their order, Visible a Boolean parameter.
    ''' </summary>
    Public Class DataBand
        <XmlAttribute> Public Property DataSource As String = ""
        <XmlAttribute> Public Property Fields As String
        <XmlAttribute> Public Property GroupBy As String
        <XmlAttribute> Public Property Sort As String
        <XmlAttribute> Public Property Filter As String
        <XmlAttribute> Public Property Visible As String
    End Class

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum
End Namespace

Namespace Framework.Serialization
    Public NotInheritable Class XSerializationManager
        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(Reporting.DOM.Document))

        Public Shared Function Read(ByVal reader As IO.TextReader) As Object
            Return _serializer.Deserialize(reader)
        End Function

        Public Shared Function Write(ByVal document As Reporting.DOM.Document) As String
            Dim names As New XmlSerializerNamespaces
            names.Add("", "")
            Dim text As New IO.StringWriter
            Using writer = Xml.XmlWriter.Create(text, New Xml.XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True})
                _serializer.Serialize(writer, document, names)
            End Using
            Return text.ToString
        End Function
    End Class
End Namespace

Namespace Reporting.Rendering
    Public Enum ExceptionMode
        ThrowException = 0
        SkipFailed = 2
    End Enum
End Namespace

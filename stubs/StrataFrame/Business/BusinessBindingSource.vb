' Stand-in for the MicroFour.StrataFrame framework: lists a business object's rows, each row
' presented by an object of the business object's type, with its bindable fields.
Imports System.ComponentModel

Namespace Business
    Public Class BusinessBindingSource
        Implements ITypedList, IEnumerable

        Public Property BusinessObject As BusinessLayer

        Public Function GetItemProperties(ByVal listAccessors() As PropertyDescriptor) As PropertyDescriptorCollection Implements ITypedList.GetItemProperties
            Return BusinessObject.GetBindableProperties()
        End Function

        Public Function GetListName(ByVal listAccessors() As PropertyDescriptor) As String Implements ITypedList.GetListName
            Return BusinessObject.GetType.Name
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return BusinessObject.RowObjects.GetEnumerator
        End Function
    End Class

    Public Class BusinessBindingSource(Of T As {BusinessLayer, New})
        Inherits BusinessBindingSource

        Public Sub New()
            BusinessObject = New T
        End Sub

        Public ReadOnly Property SourceBO As T
            Get
                Return CType(BusinessObject, T)
            End Get
        End Property
    End Class
End Namespace

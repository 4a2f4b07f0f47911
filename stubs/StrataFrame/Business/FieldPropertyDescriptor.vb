' Stand-in for the MicroFour.StrataFrame framework: a bindable field of a business object, read
' from the row the object presents.
Imports System.ComponentModel

Namespace Business
    Public Class FieldPropertyDescriptor
        Inherits PropertyDescriptor

        Private ReadOnly _propertyType As Type

        Public Sub New(ByVal name As String, ByVal propertyType As Type)
            MyBase.New(name, Nothing)
            _propertyType = propertyType
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Dim value As Object = CType(component, BusinessLayer).CurrentRow(Name)
            Return If(IsDBNull(value), Nothing, value)
        End Function

        Public Overrides ReadOnly Property PropertyType As Type
            Get
                Return _propertyType
            End Get
        End Property

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return GetType(BusinessLayer)
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
            Return False
        End Function

        Public Overrides Sub ResetValue(ByVal component As Object)
        End Sub

        Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
            Throw New NotSupportedException(Name)
        End Sub

        Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' A bindable field that is a property of the business object's class.
    ''' </summary>
    Public Class ReflectionPropertyDescriptor
        Inherits FieldPropertyDescriptor

        Private ReadOnly _property As Reflection.PropertyInfo

        Public Sub New(ByVal name As String, ByVal ownerType As Type)
            MyBase.New(name, ownerType.GetProperty(name).PropertyType)
            _property = ownerType.GetProperty(name)
        End Sub

        Public Overrides Function GetValue(ByVal component As Object) As Object
            Return _property.GetValue(component, Nothing)
        End Function
    End Class

    <AttributeUsage(AttributeTargets.Property)>
    Public NotInheritable Class BusinessFieldDisplayInEditorAttribute
        Inherits Attribute
    End Class
End Namespace

' Stand-in for the MicroFour.StrataFrame framework: the text an enum member is shown as.
Namespace Tools
    <AttributeUsage(AttributeTargets.Field)>
    Public NotInheritable Class EnumDisplayValueAttribute
        Inherits Attribute

        Public ReadOnly Property DisplayValue As String

        Public Sub New(ByVal displayValue As String)
            Me.DisplayValue = displayValue
        End Sub
    End Class
End Namespace

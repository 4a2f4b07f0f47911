Imports System.Reflection
Imports System.Runtime.CompilerServices

Namespace Base
    Public NotInheritable Class Common
        Public Const ExportText As String = "Export"
        Public Const CapitalText As String = "Capital"

        ''' <summary>
        ''' The text of the resource "assembly name.Reports.name" of assembly, or of the calling
        ''' assembly when assembly is Nothing; Nothing when there is no such resource.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Public Shared Function GetResourceContent(ByVal name As String, ByVal assembly As Assembly) As String
            If assembly Is Nothing Then assembly = Assembly.GetCallingAssembly()
            Using stream As IO.Stream = assembly.GetManifestResourceStream(assembly.GetName().Name & ".Reports." & name)
                If stream Is Nothing Then Return Nothing
                Return New IO.StreamReader(stream).ReadToEnd()
            End Using
        End Function

        Public Shared Sub ShowHelp(ByVal navigator As HelpNavigator, ByVal keyword As String)
            Help.ShowHelp(Nothing, AppSettings.HelpFile, navigator, keyword)
        End Sub
    End Class
End Namespace

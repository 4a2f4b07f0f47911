Namespace Base
    ''' <summary>
    ''' Settings the host program gives at start.
    ''' </summary>
    Public NotInheritable Class AppSettings
        Public Shared Property ReportsDevFolder As String = ""
        Public Shared Property HelpFile As String = ""

        ''' <summary>
        ''' The registry path of key under the program's own key, for HKEY_CURRENT_USER.
        ''' </summary>
        Public Shared Function GetRegKey(ByVal key As RegKeys) As String
            Return "Software\FenlaBex\" & key.ToString()
        End Function
    End Class

    Public Enum RegKeys
        PrintPreview
    End Enum
End Namespace

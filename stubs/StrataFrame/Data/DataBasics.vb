' Stand-in for the MicroFour.StrataFrame framework: holds the connection the host program opens at
' start, which every business object fills from.
Namespace Data
    Public NotInheritable Class DataBasics
        Public Shared Property Connection As System.Data.Common.DbConnection
    End Class
End Namespace

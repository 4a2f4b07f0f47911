' Stand-in for the MicroFour.StrataFrame framework: messages shown by key, their text read from
' the Messages.txt ("key=text" lines) that ships beside the program.
Namespace Messaging
    Public NotInheritable Class MessageForm
        Public Shared Sub ShowMessageByKey(ByVal key As String)
            Dim line As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Messages.txt")) _
                .First(Function(l) l.StartsWith(key & "="))
            MessageBox.Show(line.Substring(key.Length + 1))
        End Sub
    End Class
End Namespace

' Stand-in for the MicroFour.StrataFrame framework: messages shown by key, their text read from
' the Messages.txt ("key=text" lines) that ships beside the program.
Namespace Messaging
    Public Enum MessageFunctionType
        None = DialogResult.None
        OK = DialogResult.OK
        Cancel = DialogResult.Cancel
    End Enum

    Public NotInheritable Class MessageForm
        Public Shared Function ShowMessageByKey(ByVal key As String) As MessageFunctionType
            Dim line As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Messages.txt")) _
                .First(Function(l) l.StartsWith(key & "="))
            Return CType(MessageBox.Show(line.Substring(key.Length + 1)), MessageFunctionType)
        End Function
    End Class
End Namespace

' Stand-in for the MicroFour.StrataFrame framework: its base form. Esc closes it, and its size and
' place are kept in the registry under RegistryRepositoryKey.
Imports Microsoft.Win32

Namespace UI.Windows.Forms
    Public Class StandardForm
        Inherits Form

        Public Property RegistryRepositoryKey As String = ""

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                Close()
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If RegistryRepositoryKey.Length > 0 Then
                Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(RegistryRepositoryKey)
                    If key IsNot Nothing Then
                        StartPosition = FormStartPosition.Manual
                        Bounds = New Rectangle(CInt(key.GetValue("Left")), CInt(key.GetValue("Top")),
                                               CInt(key.GetValue("Width")), CInt(key.GetValue("Height")))
                    End If
                End Using
            End If
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If RegistryRepositoryKey.Length > 0 AndAlso WindowState = FormWindowState.Normal Then
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistryRepositoryKey)
                    key.SetValue("Left", Left)
                    key.SetValue("Top", Top)
                    key.SetValue("Width", Width)
                    key.SetValue("Height", Height)
                End Using
            End If
            MyBase.OnFormClosing(e)
        End Sub
    End Class
End Namespace

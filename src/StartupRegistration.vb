' Reads and toggles a value named after Application.ProductName in a fixed current-user registry
' key, storing the executable path when enabled. Write and delete failures are caught and shown in
' a message box. The read is not wrapped in a Try.
Imports Microsoft.Win32
Imports DevExpress.XtraEditors

Public NotInheritable Class StartupRegistration
    Friend Shared Function IsStartupEnabled() As Boolean
        Using rKey As RegistryKey = Registry.CurrentUser.OpenSubKey(StringTable.aba(-890343366), False)
            ' Only the presence of the value is checked, not whether it still holds the current
            ' executable path.
            If rKey.GetValue(Application.ProductName) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function

    Friend Shared Sub SetStartupEnabled(ByVal value As Boolean)
        If value Then
            Try
                Using rKey As RegistryKey = Registry.CurrentUser.OpenSubKey(StringTable.aba(-890343366), True)
                    rKey.SetValue(Application.ProductName, Application.ExecutablePath)
                    rKey.Close()
                End Using
            Catch exception As Exception
                XtraMessageBox.Show(StringTable.aba(-890343322), StringTable.aba(-890343251), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Try
                Using rKey As RegistryKey = Registry.CurrentUser.OpenSubKey(StringTable.aba(-890343366), True)
                    ' With False, DeleteValue ignores a value that is already absent, so disabling
                    ' twice does not raise an error.
                    rKey.DeleteValue(Application.ProductName, False)
                End Using
            Catch exception As Exception
                XtraMessageBox.Show(StringTable.aba(-890343217), StringTable.aba(-890343251), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class

' Builds paths under the user's roaming application-data folder: a root made of two fixed name
' segments, plus two subfolders under it that are created on demand. A creation failure is caught
' and handed to ErrorReport.ShowErrorDialog instead of propagating from here.
Imports System.IO

Public NotInheritable Class AppDataPaths
    Friend Shared Function GetAppDataRoot() As String
        Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), StringTable.aba(-890350117), StringTable.aba(-890350108))
    End Function

    Friend Shared Function EnsureDocumentsDirectory() As String
        ' Only the subfolder is checked. Directory.CreateDirectory also creates a missing root on
        ' the way.
        Dim subFolder As String = System.IO.Path.Combine(GetAppDataRoot(), StringTable.aba(-890350588))
        If Not Directory.Exists(subFolder) Then
            Try
                Directory.CreateDirectory(subFolder)
            Catch ex As Exception
                Dim report As New ErrorReport(StringTable.aba(-890350565), ex, StringTable.aba(-890350531))
                report.ShowErrorDialog(True)
            End Try
        End If
        ' The path is returned whether or not the folder could be created.
        Return subFolder
    End Function

    Friend Shared Function EnsureExportDirectory() As String
        Dim subFolder As String = System.IO.Path.Combine(GetAppDataRoot(), StringTable.aba(-890350479))
        If Not Directory.Exists(subFolder) Then
            Try
                Directory.CreateDirectory(subFolder)
            Catch ex As Exception
                Dim report As New ErrorReport(StringTable.aba(-890350565), ex, StringTable.aba(-890350457))
                report.ShowErrorDialog(True)
            End Try
        End If
        Return subFolder
    End Function
End Class

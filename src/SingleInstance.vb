' Keeps one running copy per executable file name by using a named mutex. RunSingleInstance and
' IsFirstInstance both check the mutex. When another copy exists, RunSingleInstance brings that
' process's main window forward instead of running the form.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading

Public NotInheritable Class SingleInstance
#Region "OGGETTI: Globali privati"

    ''' <summary>
    ''' Keeps the mutex handle open for the life of the process, so later instances that open the
    ''' same name get createdNew False.
    ''' </summary>
    Private Shared mut As Mutex

    Private Declare Function ShowWindow Lib "user32.dll" (ByVal Hwnd As IntPtr, ByVal nCmdShow As Integer) As Integer

    Private Declare Function SetForegroundWindow Lib "user32.dll" (ByVal Hwnd As IntPtr) As Integer

    Private Declare Function IsIconic Lib "user32.dll" (ByVal Hwnd As IntPtr) As Integer

#End Region


#Region "OGGETTI: Globali pubblici"

#End Region


#Region "UTILITY: Pubbliche utente"

#End Region


#Region "UTILITY: Pubbliche sistema"

    Friend Shared Function FindExistingWindow() As IntPtr
        Dim proc, current As Process
        Dim handle As IntPtr = IntPtr.Zero
        current = Process.GetCurrentProcess()
        For Each proc In Process.GetProcessesByName(current.ProcessName)
            ' A match needs the same executable path, a different process id and a visible main
            ' window, so the current process and windowless copies are skipped.
            If proc.Id <> current.Id AndAlso proc.MainModule.FileName = current.MainModule.FileName AndAlso proc.MainWindowHandle <> IntPtr.Zero Then
                handle = proc.MainWindowHandle
                Exit For
            End If
        Next
        Return handle
    End Function

    Friend Shared Sub ActivateExistingInstance()
        Dim hWnd As IntPtr = FindExistingWindow()
        If hWnd <> IntPtr.Zero Then
            If IsIconic(hWnd) <> 0 Then
                ' A minimized window gets ShowWindow before SetForegroundWindow.
                ShowWindow(hWnd, 9)
            End If
            SetForegroundWindow(hWnd)
        End If
    End Sub

    Private Shared Function IsAnotherInstanceRunning() As Boolean
        Dim exeName As String = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Name
        Dim createdNew As Boolean = False
        mut = New Mutex(True, "SingleInstance_" & exeName, createdNew)
        If createdNew Then
            ' Ownership is released at once, but the handle in mut keeps the name in existence.
            mut.ReleaseMutex()
        End If
        Return Not createdNew
    End Function

    Public Shared Function RunSingleInstance(ByVal frm As Form) As Boolean
        Dim result As Boolean
        If IsAnotherInstanceRunning() Then
            ActivateExistingInstance()
            result = False
        Else
            ' Application.Run blocks until the form closes, so True is returned only afterwards.
            Application.Run(frm)
            result = True
        End If
        Return result
    End Function

    Public Shared Function IsFirstInstance() As Boolean
        Dim result As Boolean
        If IsAnotherInstanceRunning() Then
            result = False
        Else
            result = True
        End If
        Return result
    End Function

#End Region
End Class

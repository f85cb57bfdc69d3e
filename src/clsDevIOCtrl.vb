'Control of the unit's volumes through kernel32: unlocks the D: volume.
Public Class clsDevIOCtrl

    Private Const GENERIC_READ As Integer = &H80000000
    Private Const GENERIC_WRITE As Integer = &H40000000
    Private Const FILE_SHARE_READ As Integer = &H1
    Private Const FILE_SHARE_WRITE As Integer = &H2
    Private Const OPEN_EXISTING As Integer = 3
    ''' <summary>
    ''' Unlock-volume control code, sent with no input or output buffer.
    ''' </summary>
    Private Const FSCTL_UNLOCK_VOLUME As Integer = &H9001C
    ''' <summary>
    ''' CreateFile returns this handle value when it fails, which UnlockD compares against.
    ''' </summary>
    Private Shared ReadOnly INVALID_HANDLE_VALUE As New IntPtr(-1)

    Private Declare Unicode Function CreateFile Lib "kernel32" Alias "CreateFileW" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr
    Private Declare Function DeviceIoControl Lib "kernel32" (ByVal hDevice As IntPtr, ByVal dwIoControlCode As Integer, ByVal lpInBuffer As IntPtr, ByVal nInBufferSize As Integer, ByVal lpOutBuffer As IntPtr, ByVal nOutBufferSize As Integer, ByRef lpBytesReturned As Integer, ByVal lpOverlapped As IntPtr) As Boolean
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Boolean

    'Returns whether the D: volume was unlocked
    Public Function UnlockD() As Boolean
        ' Opens the raw D: volume device itself, not a file on it, with read and write sharing so
        ' other open handles do not block it; OPEN_EXISTING makes it fail rather than create
        ' anything.
        Dim hVolume As IntPtr = CreateFile("\\.\D:", GENERIC_READ Or GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero)
        If hVolume = INVALID_HANDLE_VALUE Then
            ' A failed open returns False without calling DeviceIoControl, and there is no handle
            ' to close.
            Return False
        End If

        Dim iBytesReturned As Integer
        ' With no buffers, iBytesReturned carries nothing used; the result is only
        ' DeviceIoControl's success flag.
        Dim bUnlocked As Boolean = DeviceIoControl(hVolume, FSCTL_UNLOCK_VOLUME, IntPtr.Zero, 0, IntPtr.Zero, 0, iBytesReturned, IntPtr.Zero)
        ' The handle is closed whether or not the unlock succeeded, so a failed unlock does not
        ' leak it.
        CloseHandle(hVolume)
        Return bUnlocked
    End Function

End Class

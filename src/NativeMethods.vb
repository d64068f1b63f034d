''' <summary>
''' Declares Win32 entry points in kernel32 for locking, unlocking and freeing global memory
''' handles, and in winspool.drv for reading or changing a printer's device mode; Auto lets the
''' runtime pick the ANSI or Unicode form of the name.
''' </summary>
Friend Module NativeMethods

    Public Declare Auto Function GlobalLock Lib "kernel32.dll" Alias "GlobalLock" (ByVal handle As IntPtr) As IntPtr

    Public Declare Auto Function GlobalUnlock Lib "kernel32.dll" Alias "GlobalUnlock" (ByVal handle As IntPtr) As Integer

    Public Declare Auto Function GlobalFree Lib "kernel32.dll" Alias "GlobalFree" (ByVal handle As IntPtr) As IntPtr

    Public Declare Auto Function DocumentProperties Lib "winspool.drv" Alias "DocumentProperties" (ByVal handleWindow As IntPtr, ByVal printer As IntPtr, ByRef deviceName As String, ByVal modeOutput As IntPtr, ByVal modeInput As IntPtr, ByVal mode As Integer) As Integer

End Module

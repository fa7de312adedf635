Imports System.Runtime.InteropServices

''' <summary>
''' A TableLayoutPanel subclass that declares no members of its own, so it behaves exactly like its
''' base.
''' </summary>
Friend NotInheritable Class NativeMethods
    ''' <summary>
    ''' SetLastError lets the Win32 error code of a failed call be read afterwards through
    ''' Marshal.GetLastWin32Error, and ExactSpelling binds to the export by exactly this name.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True, ExactSpelling:=True)>
    Friend Shared Function CheckRemoteDebuggerPresent(hProcess As IntPtr, <MarshalAs(UnmanagedType.Bool)> ByRef isDebuggerPresent As Boolean) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function
End Class

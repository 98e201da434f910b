Imports System.Runtime.InteropServices

''' <summary>
''' Win32 calls of user32.dll used by the control.
''' </summary>
Friend NotInheritable Class APICall
    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function
End Class

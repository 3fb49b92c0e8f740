' Stand-in for the three Windows calls (user32 GetDC / ReleaseDC, gdi32 GetDeviceCaps) that the
' plug-in's panels make; this machine has neither library. Answers from System.Drawing.
Namespace Win32
    Public Module DeviceContext
        Private Const LOGPIXELSX As Integer = 88
        Private Const LOGPIXELSY As Integer = 90

        ''' <summary>The device context of a window; 0 stands for the screen.</summary>
        Public Function GetDC(hwnd As IntPtr) As IntPtr
            Return hwnd
        End Function

        Public Function ReleaseDC(hwnd As IntPtr, hDC As IntPtr) As Integer
            Return 1
        End Function

        ''' <summary>Answers the screen's pixels per inch for LOGPIXELSX / LOGPIXELSY, else 0.</summary>
        Public Function GetDeviceCaps(hDC As IntPtr, nIndex As Integer) As Integer
            Using g As Graphics = Graphics.FromHwnd(hDC)
                Select Case nIndex
                    Case LOGPIXELSX : Return CInt(g.DpiX)
                    Case LOGPIXELSY : Return CInt(g.DpiY)
                End Select
            End Using
            Return 0
        End Function
    End Module
End Namespace

' Stand-in for My.Computer.Keyboard where Windows is not: Mono's Control.ModifierKeys knows only
' keys pressed in its own windows, so ShiftKeyDown asks the X server (libX11) whether Shift is
' down. Compiled by QuasaVia.vbproj only when $(OS) is not Windows_NT.

Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Keyboard As XKeyboard
            Get
                Return New XKeyboard
            End Get
        End Property
    End Class

    Friend Class XKeyboard
        Private Const ShiftMask As UInteger = 1

        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
        Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
        Private Declare Function XQueryPointer Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr,
            ByRef root As IntPtr, ByRef child As IntPtr, ByRef rootX As Integer, ByRef rootY As Integer,
            ByRef winX As Integer, ByRef winY As Integer, ByRef mask As UInteger) As Boolean

        Public ReadOnly Property ShiftKeyDown As Boolean
            Get
                Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
                Dim root, child As IntPtr
                Dim rootX, rootY, winX, winY As Integer
                Dim mask As UInteger
                XQueryPointer(display, XDefaultRootWindow(display), root, child, rootX, rootY, winX, winY, mask)
                XCloseDisplay(display)
                Return (mask And ShiftMask) <> 0
            End Get
        End Property
    End Class
End Namespace

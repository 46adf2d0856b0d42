''' <summary>Opened only by the hidden hot-key Ctrl+Alt+Shift+M pressed twice (Start_KeyDown); nothing says what it shows.</summary>
Public Class Untitled

End Class

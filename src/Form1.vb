''' <summary>Opened only by the hidden hot-key Ctrl+Alt+I (Start_KeyDown); nothing says what it shows.</summary>
Public Class Form1

End Class

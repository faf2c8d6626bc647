''' <summary>
''' Derives from Windows Forms' Form and declares no members in its body.
''' </summary>
Public Class Form1
    Inherits Form
End Class

''' <summary>
''' Sprite placed at a given position, sized from its image.
''' </summary>
Public Class Potion
    Inherits Sprite

    Public Sub New(pX As Integer, pY As Integer)
        X = pX
        Y = pY
        Handle = PotionHandle()
    End Sub
End Class

''' <summary>
''' A sprite placed at the given X, Y with the block picture.
''' </summary>
Public Class Block
    Inherits Sprite

    Public Sub New(pX As Integer, pY As Integer)
        X = pX
        Y = pY
        Handle = BlockHandle()
    End Sub
End Class

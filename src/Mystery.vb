''' <summary>
''' Sprite placed at a given position, storing a type number that MType returns; its size comes from
''' the image set through Handle.
''' </summary>
Public Class Mystery
    Inherits Sprite

    Private fType As Integer

    Public Sub New(pX As Integer, pY As Integer, pT As Integer)
        X = pX
        Y = pY
        fType = pT
        Handle = MysteryHandle()
    End Sub

    Public Function MType() As Integer
        MType = fType
    End Function
End Class

''' <summary>
''' A coin-pictured sprite at the given X, Y holding a points value that Score returns.
''' </summary>
Public Class Coin
    Inherits Sprite

    Private fScore As Integer

    Public Sub New(pX As Integer, pY As Integer, pSc As Integer)
        X = pX
        Y = pY
        fScore = pSc
        Handle = CoinHandle()
    End Sub

    Public Function Score() As Integer
        Score = fScore
    End Function
End Class

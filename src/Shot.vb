' Ball fired from a fixed start at (40, 182). Each MoveEx call moves it 4 right, plus 2 up or down
' while a key is held, and since Revise stays 0, leaving the screen sets Out.
Imports DxLibDLL

Public Class Shot
    Inherits Sprite

    Public Sub New()
        X = 40
        Y = 182
        Handle = ShotHandle()
    End Sub

    Public Sub MoveEx()
        Dim wPad As Integer = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1)
        Dim wVY As Integer = 0
        If (wPad And DX.PAD_INPUT_UP) Then
            wVY = -2
        End If
        ' Down is checked second, so it wins when both keys are held.
        If (wPad And DX.PAD_INPUT_DOWN) Then
            wVY = 2
        End If
        Move(4, wVY)
    End Sub
End Class

' Keeps at most one ball in oShot and exposes it through accessors that return -1 when there is
' none. MoveShot advances the ball each frame, and once the ball leaves the screen it is dropped.
' Then either the game ends on zero HP or replaceItem sets up a fresh layout, so a miss still
' re-rolls the targets.
Imports DxLibDLL

Module ShotModule

    Private hndShot As Integer

    Private oShot As Shot

    Public Sub LoadShot()
        hndShot = DX.LoadGraph("m\1000_bal.bmp")
    End Sub

    Public Sub MakeShot()
        oShot = New Shot()
    End Sub

    Public Sub EraseShot()
        oShot = Nothing
    End Sub

    Public Sub MoveShot()
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            oShot.MoveEx()
            ' Sprite.Move sets Out when an edge is crossed. The shot never clamps, so this is how
            ' a miss is detected.
            If (oShot.Out = 1) Then
                EraseShot()
                ' HP was already paid when firing, so a miss with none left ends the game without
                ' rebuilding targets.
                If (ManPow() <= 0) Then
                    playPhrase(ValiableAndConstModule.PHRASE_OVER)
                    ValiableAndConstModule.vGameOverCnt = ValiableAndConstModule.GAMEOVER_START
                    Func = ValiableAndConstModule.FUNC_GAMEOVER
                Else
                    replaceItem()
                End If
            End If
        End If
    End Sub

    Public Sub DrawShot()
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            oShot.Draw()
        End If
    End Sub

    Public Function ShotHandle() As Integer
        ShotHandle = hndShot
    End Function

    ''' <summary>
    ''' Boolean True stored into this Integer becomes -1, so callers test against DFALSE rather than
    ''' comparing with DTRUE.
    ''' </summary>
    Public Function ShotExists() As Integer
        If (oShot IsNot Nothing) Then
            ShotExists = True
        Else
            ShotExists = False
        End If
    End Function

    Public Function ShotX() As Integer
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            ShotX = oShot.X
        Else
            ShotX = -1
        End If
    End Function

    Public Function ShotY() As Integer
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            ShotY = oShot.Y
        Else
            ShotY = -1
        End If
    End Function

    Public Function ShotW() As Integer
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            ShotW = oShot.Width
        Else
            ShotW = -1
        End If
    End Function

    Public Function ShotH() As Integer
        If (ShotExists() <> ValiableAndConstModule.DFALSE) Then
            ShotH = oShot.Height
        Else
            ShotH = -1
        End If
    End Function
End Module

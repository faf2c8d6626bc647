Imports DxLibDLL

''' <summary>
''' Score, hi-score and level. The level is kept in ValiableAndConstModule, where BlockModule reads
''' it.
''' </summary>
Module ScoreModule

    Public vScore As Integer
    ''' <summary>
    ''' Cleared once at start-up, so it is kept from round to round.
    ''' </summary>
    Public vHiScore As Integer

    Public Sub clearHisc()
        vHiScore = 0
    End Sub

    ''' <summary>
    ''' Starts a round at score 0 and level 1, with item hits counted from zero.
    ''' </summary>
    Public Sub clearScore()
        vScore = 0
        ValiableAndConstModule.vLevel = 1
        clearHit()
    End Sub

    Public Sub gainScore(pSc As Integer)
        vScore = vScore + pSc
        If (vScore > vHiScore) Then
            vHiScore = vScore
        End If
    End Sub

    ''' <summary>
    ''' Raises the level and shows the clear screen, which MainModule.Clear counts down.
    ''' </summary>
    Public Sub LevelUp()
        ValiableAndConstModule.vLevel = ValiableAndConstModule.vLevel + 1
        ValiableAndConstModule.vGameOverCnt = ValiableAndConstModule.GAMEOVER_START
        Func = ValiableAndConstModule.FUNC_CLEAR
    End Sub

    Public Sub drawScore()
        Dim wColor As Integer = DX.GetColor(255, 255, 255)
        DX.DrawString(8, 8, "SCORE " & vScore, wColor)
        DX.DrawString(160, 8, "HI-SCORE " & vHiScore, wColor)
        DX.DrawString(360, 8, "HP " & ManPow(), wColor)
        DX.DrawString(480, 8, "LEVEL " & ValiableAndConstModule.vLevel, wColor)
    End Sub
End Module

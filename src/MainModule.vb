' Runs the game as a per-frame state machine keyed on the shared Func value. Each pass clears the
' back buffer, runs the handler for the current state, then flips, until CheckQuit reports a close
' or Escape. The handlers and the hit checks move Func between states. FUNC_INIT loads every image
' and sound before any sprite is built, so the Handle setters can read image sizes.
Imports DxLibDLL

Module MainModule

    Public Sub Main()
        Form1.Hide()
        DxInit()
        Func = ValiableAndConstModule.FUNC_INIT

        Do
            DX.ClearDrawScreen()
            Select Case Func
                Case ValiableAndConstModule.FUNC_INIT
                    ImageLoad()
                    ' GameInit clears the high score once per run, while PlayInit clears only the
                    ' current score each round.
                    GameInit()
                    Func = ValiableAndConstModule.FUNC_TITLE
                Case ValiableAndConstModule.FUNC_TITLE
                    Title()
                Case ValiableAndConstModule.FUNC_PLAYINIT
                    PlayInit()
                    Func = ValiableAndConstModule.FUNC_MAIN
                Case ValiableAndConstModule.FUNC_MAIN
                    GameMain()
                Case ValiableAndConstModule.FUNC_CLEAR
                    Clear()
                Case ValiableAndConstModule.FUNC_GAMEOVER
                    GameOver()
                Case ValiableAndConstModule.FUNC_QUIT
                    ' Leaving here skips ScreenFlip and goes straight to DxLib_End.
                    Exit Do
            End Select
            DX.ScreenFlip()
        Loop Until CheckQuit() = ValiableAndConstModule.DTRUE

        DX.DxLib_End()
        End
    End Sub

    Public Sub DxInit()
        ' ChangeWindowMode must come before DxLib_Init to take effect. Drawing is then aimed at
        ' the back buffer, which ScreenFlip shows.
        DX.ChangeWindowMode(ValiableAndConstModule.WindowMode)
        DX.DxLib_Init()
        DX.SetWindowText(ValiableAndConstModule.sTitle)
        DX.SetDrawScreen(DX.DX_SCREEN_BACK)
    End Sub

    Public Sub ImageLoad()
        LoadScreen()
        LoadMan()
        LoadCoin()
        LoadPotion()
        LoadMystery()
        LoadShot()
        LoadBlock()
        loadSoundMaterial()
    End Sub

    Public Sub GameInit()
        clearHisc()
    End Sub

    Public Sub Title()
        DrawTitle()
        drawScore()
        ' The AND with PAD_INPUT_10 is nonzero only while that button is held, and any nonzero
        ' value starts a round.
        If (DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1) And DX.PAD_INPUT_10) Then
            Func = ValiableAndConstModule.FUNC_PLAYINIT
        End If
    End Sub

    Public Sub PlayInit()
        clearScore()
        MakeMan()
        MakeCoin()
        MakePotion()
        MakeMystery()
        ClearBlock()
        MakeBlock()
        EraseShot()
    End Sub

    Public Sub GameMain()
        DrawScreen()
        drawScore()
        DrawMan()
        DrawCoin()
        DrawPotion()
        DrawMystery()
        MoveShot()
        DrawShot()
        DrawBlock()
        HitCheckMain()
    End Sub

    Public Sub Clear()
        DrawClear()
        drawScore()
        ' vGameOverCnt is a frame countdown: starting from 180, it reaches 0 after 180 passes, and
        ' then play resumes.
        vGameOverCnt = vGameOverCnt - 1
        If (vGameOverCnt <= 0) Then
            Func = ValiableAndConstModule.FUNC_MAIN
        End If
    End Sub

    Public Sub GameOver()
        DrawGameOver()
        drawScore()
        ' Same countdown as Clear, but this one returns to the title.
        vGameOverCnt = vGameOverCnt - 1
        If (vGameOverCnt <= 0) Then
            Func = ValiableAndConstModule.FUNC_TITLE
        End If
    End Sub

    Public Function CheckQuit() As Integer
        ' ProcessMessage gives -1 when the window is closed or fails. Or evaluates both sides
        ' every frame.
        If (DX.ProcessMessage() = -1 Or DX.CheckHitKey(DX.KEY_INPUT_ESCAPE) = ValiableAndConstModule.DTRUE) Then
            CheckQuit = ValiableAndConstModule.DTRUE
        Else
            CheckQuit = ValiableAndConstModule.DFALSE
        End If
    End Function

    ''' <summary>
    ''' Shared reset after every hit and every ball that leaves the screen: all targets are rebuilt
    ''' and any ball is removed, so the next shot meets a fresh layout.
    ''' </summary>
    Public Sub replaceItem()
        MakeCoin()
        MakePotion()
        MakeMystery()
        ClearBlock()
        MakeBlock()
        EraseShot()
    End Sub

End Module

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the game's modules as MainModule joins them. The ball always starts at Y 182 and, with no
''' key held, flies straight right, so a test aims it by rerolling an item until it lies in its path.
''' </summary>
Public Class GameTests

    Public Sub New()
        ImageLoad()
        GameInit()
        PlayInit()
        Func = FUNC_MAIN
    End Sub

    Private Sub ClearField()
        For i = 0 To 2
            EraseCoin(i)
        Next
        ErasePotion()
        EraseMystery()
        ClearBlock()
    End Sub

    ''' <summary>
    ''' Clears the field, then makes the item again until its Y is within the ball's reach.
    ''' </summary>
    Private Sub Aim(make As Action, itemY As Func(Of Integer))
        ClearField()
        Do
            make()
        Loop Until Math.Abs(itemY() - 182) <= 24
    End Sub

    ''' <summary>
    ''' One shot, frame by frame as GameMain runs it, until the ball is gone.
    ''' </summary>
    Private Sub Fly()
        MakeShot()
        Do
            MoveShot()
            HitCheckMain()
        Loop While ShotExists() <> DFALSE
    End Sub

    <Fact>
    Public Sub StartUpLoadsEveryPictureAndSound()
        vHiScore = 700
        ImageLoad()
        GameInit()
        Assert.DoesNotContain(-1, {ManHandle(0), ManHandle(1), CoinHandle(), PotionHandle(), MysteryHandle(), ShotHandle(), BlockHandle()})
        Assert.Equal(0, vHiScore)
        Dim played As New StringWriter()
        Dim stdout As TextWriter = Console.Out
        Console.SetOut(played)
        For i = SE_FIRE To SE_MYS
            playSE(i)
        Next
        playPhrase(PHRASE_OVER)
        Console.SetOut(stdout)
        Assert.Equal({"m\fire.wav", "m\money.wav", "m\potion.wav", "m\mystery.wav", "m\gameover.wav", ""}, played.ToString().Split({Environment.NewLine}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub PlayInitStartsARound()
        gainScore(300)
        PlayInit()
        Assert.Equal(5, ManPow())
        Assert.True(CoinExists(0) And CoinExists(1) And CoinExists(2) And PotionExists() And MysteryExists())
        Assert.True(BlockExists(0) And BlockExists(1))
        Assert.False(BlockExists(2))
        Assert.Equal(DFALSE, ShotExists())
        Assert.Equal(0, vScore)
        Assert.Equal(1, vLevel)
    End Sub

    ' Firing is keyed in DrawMan; beneath the key it takes one HP and makes the ball beside the player.
    <Fact>
    Public Sub FiringCostsOneHPAndMakesOneBall()
        damageMan()
        MakeShot()
        Assert.Equal(4, ManPow())
        Assert.Equal({40, 182, 16, 16}, {ShotX(), ShotY(), ShotW(), ShotH()})
    End Sub

    ' Steering is keyed in Shot.MoveEx; beneath the keys it moves the ball by 4 and -2 or 2.
    <Fact>
    Public Sub BallFlies4RightAndIsSteered2UpOrDown()
        MakeShot()
        MoveShot()
        Assert.Equal({44, 182}, {ShotX(), ShotY()})
        Dim ball As New Shot()
        ball.Move(4, -2)
        Assert.Equal({44, 180}, {CInt(ball.X), CInt(ball.Y)})
        ball.Move(4, 2)
        Assert.Equal({48, 182}, {CInt(ball.X), CInt(ball.Y)})
    End Sub

    <Fact>
    Public Sub MissRebuildsTheFieldAndAMissOnTheLastHPEndsTheRound()
        ClearField()
        Fly()
        Assert.True(CoinExists(0) And PotionExists() And MysteryExists() And BlockExists(0))
        Assert.Equal(FUNC_MAIN, Func)
        For i = 1 To 5
            damageMan()
        Next
        ClearField()
        Fly()
        Assert.Equal(FUNC_GAMEOVER, Func)
        Assert.Equal(180, vGameOverCnt)
    End Sub

    ''' <summary>
    ''' Repeated, since a coin made after the hit lies in the ball's path only now and then, and each
    ''' coin's value is rolled.
    ''' </summary>
    <Fact>
    Public Sub CoinHitAddsItsValueToScoreAndHiScore()
        Dim values As New HashSet(Of Integer)
        For n = 1 To 20
            Aim(AddressOf MakeCoin, Function() CoinY(0))
            Dim value As Integer = CoinSc(0)
            Dim before As Integer = vScore
            Fly()
            Assert.Equal({before + value, before + value}, {vScore, vHiScore})
            values.Add(value)
        Next
        Assert.Subset(New HashSet(Of Integer) From {10, 50, 100, 500}, values)
        Assert.True(values.Count > 1)
    End Sub

    <Fact>
    Public Sub PotionHitAdds2HPNeverPast5()
        For i = 1 To 3
            damageMan()
        Next
        Aim(AddressOf MakePotion, AddressOf PotionY)
        Fly()
        Assert.Equal(4, ManPow())
        Aim(AddressOf MakePotion, AddressOf PotionY)
        Fly()
        Assert.Equal(5, ManPow())
    End Sub

    ''' <summary>
    ''' From 1 HP, as the fifth item hit: full HP, the last HP lost (which ends the round before the
    ''' level), 100 to 400 points, or nothing. Repeats until the roll takes the last HP.
    ''' </summary>
    <Fact>
    Public Sub MysteryHitGivesOneOutcomeAndEndsTheRoundAt0HP()
        Do
            PlayInit()
            Func = FUNC_MAIN
            For i = 1 To 4
                damageMan()
                AfterHit()
            Next
            Aim(AddressOf MakeMystery, AddressOf MysteryY)
            Fly()
            Dim outcomes() As Boolean = {
                ManPow() = 5 And vScore = 0,
                ManPow() = 0 And vScore = 0 And Func = FUNC_GAMEOVER,
                ManPow() = 1 And {100, 200, 300, 400}.Contains(vScore),
                ManPow() = 1 And vScore = 0 And Func = FUNC_CLEAR}
            Assert.Single(outcomes, True)
        Loop Until Func = FUNC_GAMEOVER
    End Sub

    ''' <summary>
    ''' Then, on the last HP and with eleven blocks, the blocks made after a hit often lie where the
    ''' ball was; still each shot ends the round once.
    ''' </summary>
    <Fact>
    Public Sub BlockHitLosesTheBallAndGainsNothing()
        Aim(AddressOf MakeBlock, Function() BlockY(0))
        Fly()
        Assert.Equal({0, 5, FUNC_MAIN}, {vScore, ManPow(), Func})
        For i = 1 To 5
            damageMan()
        Next
        vLevel = 10
        Dim played As New StringWriter()
        Dim stdout As TextWriter = Console.Out
        Console.SetOut(played)
        For n = 1 To 100
            Aim(AddressOf MakeBlock, Function() BlockY(0))
            Fly()
        Next
        Console.SetOut(stdout)
        Assert.Equal(100, played.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Length)
    End Sub

    <Fact>
    Public Sub FifthItemHitRaisesTheLevelAndShowsTheClearScreen()
        For i = 1 To 5
            Aim(AddressOf MakePotion, AddressOf PotionY)
            Fly()
        Next
        Assert.Equal({2, FUNC_CLEAR, 180}, {vLevel, Func, vGameOverCnt})
        Assert.True(BlockExists(2))
        Assert.False(BlockExists(3))
    End Sub

    <Fact>
    Public Sub AfterGameOverTheTitleIsBackWithTheHiScoreKept()
        DxInit()
        gainScore(300)
        For i = 1 To 5
            damageMan()
        Next
        ClearField()
        Fly()
        Do While Func = FUNC_GAMEOVER
            GameOver()
        Loop
        Title()
        Assert.Equal(FUNC_TITLE, Func)
        PlayInit()
        Assert.Equal({0, 300}, {vScore, vHiScore})
        DX.DxLib_End()
    End Sub

    <Fact>
    Public Sub QuitOnceTheWindowIsClosed()
        DxInit()
        Assert.Equal(DFALSE, CheckQuit())
        Application.OpenForms(Application.OpenForms.Count - 1).Close()
        Assert.Equal(DTRUE, CheckQuit())
        DX.DxLib_End()
    End Sub

    <Fact>
    Public Sub IsHitAtAndJustPastItsBounds()
        Dim ball As New HitInfo With {.X = 0, .Y = 0, .W = 16, .H = 16}
        Assert.True(IsHit(ball, New HitInfo With {.X = 24, .Y = -24, .W = 32, .H = 32}))
        Assert.False(IsHit(ball, New HitInfo With {.X = 25, .Y = 0, .W = 32, .H = 32}))
        Assert.False(IsHit(ball, New HitInfo With {.X = 0, .Y = -25, .W = 32, .H = 32}))
    End Sub

    <Fact>
    Public Sub MoveClampsWithRevise1AndFlagsOutOtherwise()
        Dim ball As New Shot()
        ball.Revise = 1
        ball.Move(700, -300)
        Assert.Equal({624, 0, 0}, {CInt(ball.X), CInt(ball.Y), CInt(ball.Out)})
        ball.Revise = 0
        ball.Move(0, 464)
        Assert.Equal(0, CInt(ball.Out))
        ball.Move(0, 1)
        Assert.Equal({465, 1}, {CInt(ball.Y), CInt(ball.Out)})
    End Sub

    <Fact>
    Public Sub FifthCountedHitLevelsUpAndANewRoundCountsFromZero()
        For i = 1 To 4
            AfterHit()
        Next
        Assert.Equal({1, FUNC_MAIN}, {vLevel, Func})
        AfterHit()
        Assert.Equal({2, FUNC_CLEAR}, {vLevel, Func})
        For i = 1 To 3
            AfterHit()
        Next
        clearScore()
        For i = 1 To 4
            AfterHit()
        Next
        Assert.Equal(1, vLevel)
    End Sub
End Class

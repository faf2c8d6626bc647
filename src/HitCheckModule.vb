' Tests the ball against each kind of target once per frame and applies the result. HitCheckMain
' runs four checks in a fixed order: blocks, coins, potion, then mystery. Each check re-reads
' ShotExists, so once an earlier check erases the ball, the later ones do nothing that frame.
' Every check builds two HitInfo boxes from the shared accessors and passes them to IsHit. A hit
' always erases the ball and calls replaceItem, and coin, potion and mystery hits also feed
' AfterHit, whose private counter triggers LevelUp.
Imports DxLibDLL

Module HitCheckModule

    ''' <summary>
    ''' Plain box passed to IsHit. X and Y of the two boxes are compared directly, while W and H are
    ''' summed and halved.
    ''' </summary>
    Structure HitInfo
        Dim X As Integer
        Dim Y As Integer
        Dim W As Integer
        Dim H As Integer
    End Structure

    ''' <summary>
    ''' Counts hits that go through AfterHit. Between level-ups it only holds values from 0 to 4.
    ''' </summary>
    Private HitCnt As Integer

    ''' <summary>
    ''' Restarts the count, so the next LevelUp needs five fresh hits.
    ''' </summary>
    Public Sub clearHit()
        HitCnt = 0
    End Sub

    Public Sub HitCheckMain()
        HitCheckStB()
        HitCheckStC()
        HitCheckStP()
        HitCheckStM()
    End Sub

    Public Sub HitCheckStB()
        Dim i As Integer
        If (ShotExists()) Then
            Dim shotHI As HitInfo
            shotHI.X = ShotX()
            shotHI.Y = ShotY()
            shotHI.W = ShotW()
            shotHI.H = ShotH()
            ' Scans block slots 0 to 10, eleven in all; BlockExists skips empty slots.
            For i = 0 To 10
                If (BlockExists(i)) Then
                    Dim blkHI As HitInfo
                    blkHI.X = BlockX(i)
                    blkHI.Y = BlockY(i)
                    blkHI.W = BlockW(i)
                    blkHI.H = BlockH(i)
                    If (IsHit(shotHI, blkHI)) Then
                        EraseShot()
                        ' A block hit adds no score and no AfterHit count. If the HP left after
                        ' firing is zero or below, the game-over countdown is armed and the state
                        ' switches.
                        If (ManPow() <= 0) Then
                            ValiableAndConstModule.vGameOverCnt = ValiableAndConstModule.GAMEOVER_START
                            playPhrase(ValiableAndConstModule.PHRASE_OVER)
                            Func = ValiableAndConstModule.FUNC_GAMEOVER
                        End If
                        replaceItem()
                        ' The ball is gone and the blocks are new, so no other block can be hit.
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub HitCheckStC()
        Dim i As Integer
        If (ShotExists()) Then
            Dim shotHI As HitInfo
            shotHI.X = ShotX()
            shotHI.Y = ShotY()
            shotHI.W = ShotW()
            shotHI.H = ShotH()
            For i = 0 To 2
                If (CoinExists(i)) Then
                    Dim cnHI As HitInfo
                    cnHI.X = CoinX(i)
                    cnHI.Y = CoinY(i)
                    cnHI.W = CoinW(i)
                    cnHI.H = CoinH(i)
                    If (IsHit(shotHI, cnHI)) Then
                        Dim wScore As Integer
                        ' The score is taken from slot i before EraseCoin and replaceItem act on
                        ' the coins.
                        wScore = CoinSc(i)
                        playSE(ValiableAndConstModule.SE_MONEY)
                        gainScore(wScore)
                        EraseShot()
                        EraseCoin(i)
                        ' This runs before replaceItem and the HP test, so a coin that lands the
                        ' fifth hit still calls LevelUp even when the game then ends.
                        AfterHit()
                        replaceItem()
                        If (ManPow() <= 0) Then
                            ValiableAndConstModule.vGameOverCnt = ValiableAndConstModule.GAMEOVER_START
                            playPhrase(ValiableAndConstModule.PHRASE_OVER)
                            Func = ValiableAndConstModule.FUNC_GAMEOVER
                        End If
                        ' The ball is gone and the coins are new, so no other coin can be hit.
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub HitCheckStP()
        If (ShotExists()) Then
            Dim shotHI As HitInfo
            shotHI.X = ShotX()
            shotHI.Y = ShotY()
            shotHI.W = ShotW()
            shotHI.H = ShotH()
            ' Only one potion exists, so there is no loop here.
            If (PotionExists()) Then
                Dim pnHI As HitInfo
                pnHI.X = PotionX()
                pnHI.Y = PotionY()
                pnHI.W = PotionW()
                pnHI.H = potionH()
                If (IsHit(shotHI, pnHI)) Then
                    playSE(ValiableAndConstModule.SE_POT)
                    ' With no argument, healMan takes the +2 path, capped at 5 by Man.gainHP. No
                    ' game-over test follows because HP cannot fall on this path.
                    healMan()
                    EraseShot()
                    ErasePotion()
                    AfterHit()
                    replaceItem()
                End If
            End If
        End If
    End Sub

    Public Sub HitCheckStM()
        If (ShotExists()) Then
            Dim shotHI As HitInfo
            shotHI.X = ShotX()
            shotHI.Y = ShotY()
            shotHI.W = ShotW()
            shotHI.H = ShotH()
            If (MysteryExists()) Then
                Dim msHI As HitInfo
                msHI.X = MysteryX()
                msHI.Y = MysteryY()
                msHI.W = MysteryW()
                msHI.H = MysteryH()
                If (IsHit(shotHI, msHI)) Then
                    Dim wRand As Integer
                    wRand = DX.GetRand(3)
                    playSE(ValiableAndConstModule.SE_MYS)
                    ' Case 0 refills HP to 5, case 1 takes one HP, and case 2 adds score.
                    Select Case wRand
                        Case 0
                            healMan(1)
                        Case 1
                            damageMan()
                        Case 2
                            ' The same variable is reused for the prize: a second draw of 1 gives
                            ' (1 + 1) * 100 = 200 points.
                            wRand = (DX.GetRand(3) + 1) * 100
                            gainScore(wRand)
                    End Select

                    EraseShot()
                    EraseMystery()

                    AfterHit()
                    replaceItem()
                    ' Checked after AfterHit, as for a coin, so game over wins over the clear screen.
                    ' damageMan can take the last HP.
                    If (ManPow() <= 0) Then
                        ValiableAndConstModule.vGameOverCnt = ValiableAndConstModule.GAMEOVER_START
                        playPhrase(ValiableAndConstModule.PHRASE_OVER)
                        Func = ValiableAndConstModule.FUNC_GAMEOVER
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overlap test on the distance along each axis: the gap between the two X values must not
    ''' exceed half the summed widths, and the same holds for Y. Example: X values 100 and 110 give
    ''' a gap of 10, and widths 16 and 32 give (16 + 32) / 2 = 24, so that axis overlaps. Touching
    ''' counts as a hit because the test uses &lt;=.
    ''' </summary>
    Public Function IsHit(Info1 As HitInfo, Info2 As HitInfo) As Boolean
        Dim work As HitInfo
        work.X = Math.Abs(Info1.X - Info2.X)
        work.Y = Math.Abs(Info1.Y - Info2.Y)
        ' The / yields a Double that is rounded half to even when stored into Integer: widths 15
        ' and 16 give 15.5, stored as 16, while widths 6 and 7 give 6.5, stored as 6.
        work.W = (Info1.W + Info2.W) / 2
        work.H = (Info1.H + Info2.H) / 2
        If (work.X <= work.W And work.Y <= work.H) Then
            IsHit = True
        Else
            IsHit = False
        End If
    End Function

    ''' <summary>
    ''' Called on coin, potion and mystery hits. Counts 1 to 4 just accumulate; the fifth call
    ''' reaches 5, resets the counter to 0 and calls LevelUp.
    ''' </summary>
    Public Sub AfterHit()
        HitCnt = HitCnt + 1
        If (HitCnt >= 5) Then
            HitCnt = 0
            LevelUp()
        End If
    End Sub

End Module

Imports DxLibDLL

Module SoundModule

    ''' <summary>
    ''' Indices match SE_FIRE to SE_MYS (0 to 3).
    ''' </summary>
    Private seHnd(3) As Integer
    Private phraseHnd(1) As Integer

    Public Sub loadSoundMaterial()
        seHnd(0) = DX.LoadSoundMem("m\fire.wav")
        seHnd(1) = DX.LoadSoundMem("m\money.wav")
        seHnd(2) = DX.LoadSoundMem("m\potion.wav")
        seHnd(3) = DX.LoadSoundMem("m\mystery.wav")
        ' PHRASE_OVER is 1, so the game-over clip goes in slot 1.
        phraseHnd(1) = DX.LoadSoundMem("m\gameover.wav")
    End Sub

    Public Sub playSE(p As Integer)
        ' DX_PLAYTYPE_BACK returns at once, so the frame loop does not wait for the sound.
        DX.PlaySoundMem(seHnd(p), DX.DX_PLAYTYPE_BACK)
    End Sub

    Public Sub playPhrase(p As Integer)
        DX.PlaySoundMem(phraseHnd(p), DX.DX_PLAYTYPE_BACK)
    End Sub

End Module

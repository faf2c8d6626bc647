' Loads the sound effects and the game-over phrase into handle arrays indexed by the SE_ and
' PHRASE_ constants. It plays them in the background so the frame loop keeps running.
Imports DxLibDLL

Module SoundModule

    Private seHnd(3) As Integer
    ''' <summary>
    ''' Two slots, but only PHRASE_OVER (1) is loaded.
    ''' </summary>
    Private phraseHnd(1) As Integer

    Public Sub loadSoundMaterial()
        seHnd(ValiableAndConstModule.SE_FIRE) = DX.LoadSoundMem("m\fire.wav")
        seHnd(ValiableAndConstModule.SE_MONEY) = DX.LoadSoundMem("m\money.wav")
        seHnd(ValiableAndConstModule.SE_POT) = DX.LoadSoundMem("m\potion.wav")
        seHnd(ValiableAndConstModule.SE_MYS) = DX.LoadSoundMem("m\mystery.wav")
        phraseHnd(ValiableAndConstModule.PHRASE_OVER) = DX.LoadSoundMem("m\gameover.wav")
    End Sub

    Public Sub playSE(p As Integer)
        DX.PlaySoundMem(seHnd(p), DX.DX_PLAYTYPE_BACK)
    End Sub

    Public Sub playPhrase(p As Integer)
        DX.PlaySoundMem(phraseHnd(p), DX.DX_PLAYTYPE_BACK)
    End Sub

End Module

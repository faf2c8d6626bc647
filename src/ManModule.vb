' Owns the single player sprite and its two images, and turns button A into a shot. Firing costs
' one HP, so HP doubles as ammunition. Other modules read and change HP only through healMan,
' damageMan and ManPow.
Imports DxLibDLL

Module ManModule

    Private oMan As Man

    Private hndMan(1) As Integer

    Public Sub LoadMan()
        hndMan(0) = DX.LoadGraph("m\1000_you1.bmp")
        hndMan(1) = DX.LoadGraph("m\1000_you2.bmp")
    End Sub

    Public Function ManHandle(pMode As Integer) As Integer
        ' Only indices 0 and 1 are loaded.
        ManHandle = hndMan(pMode)
    End Function

    Public Function ManExists() As Boolean
        If (oMan IsNot Nothing) Then
            ManExists = True
        Else
            ManExists = False
        End If
    End Function

    Public Sub MakeMan()
        oMan = New Man()
    End Sub

    Public Sub DrawMan()
        If (oMan IsNot Nothing) Then
            oMan.Draw()
            ' A held A button fires only when no ball is in flight, which keeps one ball at a
            ' time.
            If ((DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1) And DX.PAD_INPUT_A) <> 0 And Not ShotExists()) Then
                oMan.Damage()
                playSE(ValiableAndConstModule.SE_FIRE)
                MakeShot()
            End If
        End If
    End Sub

    Public Sub healMan(Optional pM As Integer = 0)
        If (pM = 1) Then
            oMan.recoverHP()
        Else
            oMan.gainHP()
        End If
    End Sub
    
    Public Sub damageMan()
        oMan.Damage()
    End Sub

    Public Function ManPow() As Integer
        ' With no player, 0 is returned, which every caller treats as game over.
        If (ManExists()) Then
            ManPow = oMan.Pow
        Else
            ManPow = 0
        End If
    End Function
End Module

Imports DxLibDLL

Module PotionModule

    ''' <summary>
    ''' Image handle for potions, filled by LoadPotion and returned unchanged by PotionHandle; it is
    ''' 0 before loading.
    ''' </summary>
    Private hndPotion As Integer

    ''' <summary>
    ''' Holds the one current potion, or Nothing when there is none, so PotionExists, the accessors
    ''' and DrawPotion all depend on it.
    ''' </summary>
    Private oPotion As Potion

    Public Sub LoadPotion()
        hndPotion = DX.LoadGraph("m\1000_drink.bmp")
    End Sub

    Public Sub MakePotion()
        ' Same X as MakeMystery, but a potion has no type, so only Y is random.
        Dim wX As Integer = 608
        ' Y ranges from 32 to 448 inclusive.
        Dim wY As Integer = 32 + DX.GetRand(416)
        ' Replaces any potion already present.
        oPotion = New Potion(wX, wY)
    End Sub

    Public Sub ErasePotion()
        ' Clearing the slot makes PotionExists False and the accessors fall back to -1.
        oPotion = Nothing
    End Sub

    Public Sub DrawPotion()
        ' Drawing is skipped when no potion exists, so this is safe to call every frame.
        If (PotionExists()) Then
            oPotion.Draw()
        End If
    End Sub

    Public Function PotionHandle() As Integer
        PotionHandle = hndPotion
    End Function

    Public Function PotionExists() As Boolean
        If (oPotion IsNot Nothing) Then
            PotionExists = True
        Else
            PotionExists = False
        End If
    End Function

    Public Function PotionX() As Integer
        If (PotionExists()) Then
            PotionX = oPotion.X
        Else
            ' Returns -1 when no potion exists. Callers check PotionExists first.
            PotionX = -1
        End If
    End Function

    Public Function PotionY() As Integer
        If (PotionExists()) Then
            PotionY = oPotion.Y
        Else
            PotionY = -1
        End If
    End Function

    Public Function PotionW() As Integer
        If (PotionExists()) Then
            PotionW = oPotion.Width
        Else
            PotionW = -1
        End If
    End Function

    ''' <summary>
    ''' VB names are case-insensitive, so calls written as PotionH resolve to this function.
    ''' </summary>
    Public Function potionH() As Integer
        If (PotionExists()) Then
            potionH = oPotion.Height
        Else
            potionH = -1
        End If
    End Function
End Module

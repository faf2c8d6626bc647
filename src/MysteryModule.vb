Imports DxLibDLL

Module MysteryModule

    ''' <summary>
    ''' Image handle stored by LoadMystery and returned by MysteryHandle; it holds the Integer
    ''' default of 0 until LoadMystery has run.
    ''' </summary>
    Private hndMystery As Integer

    ''' <summary>
    ''' Single slot: at most one item exists at a time, and Nothing means none, which is what
    ''' MysteryExists and every accessor test.
    ''' </summary>
    Private oMystery As Mystery

    Public Sub LoadMystery()
        hndMystery = DX.LoadGraph("m\1000_mystery.bmp")
    End Sub

    Public Sub MakeMystery()
        ' Spawns at X 608, inside the 640-wide screen.
        Dim wX As Integer = 608
        ' GetRand is inclusive, so Y ranges from 32 to 448.
        Dim wY As Integer = 32 + DX.GetRand(416)
        ' Type is 0, 1 or 2.
        Dim wType As Integer = DX.GetRand(2)
        ' Assigning here replaces any item already present, so a second MakeMystery discards the
        ' first.
        oMystery = New Mystery(wX, wY, wType)
    End Sub

    Public Sub EraseMystery()
        ' After this, MysteryExists returns False and the position and size accessors return -1
        ' until MakeMystery runs again.
        oMystery = Nothing
    End Sub

    Public Sub DrawMystery()
        ' The guard stops Draw from being called on Nothing, so DrawMystery with no item does
        ' nothing.
        If (MysteryExists()) Then
            oMystery.Draw()
        End If
    End Sub

    Public Function MysteryHandle() As Integer
        MysteryHandle = hndMystery
    End Function

    Public Function MysteryExists() As Boolean
        If (oMystery IsNot Nothing) Then
            MysteryExists = True
        Else
            MysteryExists = False
        End If
    End Function

    Public Function MysteryX() As Integer
        If (MysteryExists()) Then
            MysteryX = oMystery.X
        Else
            ' Returns -1 when no item exists. Callers check MysteryExists first.
            MysteryX = -1
        End If
    End Function

    Public Function MysteryY() As Integer
        If (MysteryExists()) Then
            MysteryY = oMystery.Y
        Else
            MysteryY = -1
        End If
    End Function

    ''' <summary>
    ''' Width and Height are read from the item object itself, with the same -1 result as MysteryX
    ''' when no item exists.
    ''' </summary>
    Public Function MysteryW() As Integer
        If (MysteryExists()) Then
            MysteryW = oMystery.Width
        Else
            MysteryW = -1
        End If
    End Function

    Public Function MysteryH() As Integer
        If (MysteryExists()) Then
            MysteryH = oMystery.Height
        Else
            MysteryH = -1
        End If
    End Function
End Module

Imports DxLibDLL

Module BlockModule

    ''' <summary>
    ''' Graph handle that every Block receives through BlockHandle, so LoadBlock must run before
    ''' MakeBlock. Until then it holds 0, the Integer default, and a failed load stores -1.
    ''' </summary>
    Private hndBlock As Integer

    ''' <summary>
    ''' Block slots 0 to 10.
    ''' </summary>
    Private oBlock(10) As Block

    Public Sub LoadBlock()
        hndBlock = DX.LoadGraph("m\1000_block.bmp")
    End Sub

    Public Sub ClearBlock()
        Dim i As Integer
        For i = 0 To 10
            oBlock(i) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Fills slots 0 up to the level, so each level brings one more block.
    ''' </summary>
    Public Sub MakeBlock()
        Dim i As Integer
        ' The bound counts from 0, so level 1 fills slots 0 and 1 (two blocks) and level 3 fills
        ' slots 0 to 3. Math.Min keeps the index inside the array, so from level 10 upward all
        ' eleven slots are filled. Slots past the bound keep what they held, and only ClearBlock
        ' empties them.
        For i = 0 To Math.Min(ValiableAndConstModule.vLevel, 10)
            ' X ranges from 96 to 544 and Y from 32 to 448, both inclusive.
            Dim wX As Integer = 96 + DX.GetRand(448)
            Dim wY As Integer = 32 + DX.GetRand(416)
            ' Each call replaces the slot's Block with a new one at a fresh random place.
            oBlock(i) = New Block(wX, wY)
        Next
    End Sub

    Public Sub DrawBlock()
        Dim i As Integer
        For i = 0 To 10
            If (BlockExists(i)) Then
                oBlock(i).Draw()
            End If
        Next
    End Sub

    Public Function BlockHandle() As Integer
        BlockHandle = hndBlock
    End Function

    ''' <summary>
    ''' The index is not range-checked, so anything outside 0 to 10 raises IndexOutOfRangeException
    ''' here and in the accessors below.
    ''' </summary>
    Public Function BlockExists(i As Integer) As Boolean
        If (oBlock(i) IsNot Nothing) Then
            BlockExists = True
        Else
            BlockExists = False
        End If
    End Function

    Public Function BlockX(i As Integer) As Integer
        If (BlockExists(i)) Then
            BlockX = oBlock(i).X
        Else
            ' Returns -1 when the slot is empty. Callers check BlockExists first.
            BlockX = -1
        End If
    End Function

    Public Function BlockY(i As Integer) As Integer
        If (BlockExists(i)) Then
            BlockY = oBlock(i).Y
        Else
            BlockY = -1
        End If
    End Function

    ''' <summary>
    ''' Width and Height come from the block image's size, so every block has the same size.
    ''' </summary>
    Public Function BlockW(i As Integer) As Integer
        If (BlockExists(i)) Then
            BlockW = oBlock(i).Width
        Else
            BlockW = -1
        End If
    End Function

    Public Function BlockH(i As Integer) As Integer
        If (BlockExists(i)) Then
            BlockH = oBlock(i).Height
        Else
            BlockH = -1
        End If
    End Function
End Module

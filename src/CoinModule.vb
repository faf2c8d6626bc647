Imports DxLibDLL

Module CoinModule

    ''' <summary>
    ''' Graph handle shared by every Coin through CoinHandle, so LoadCoin must run before MakeCoin.
    ''' </summary>
    Private hndCoin As Integer

    ''' <summary>
    ''' Coin slots 0 to 2.
    ''' </summary>
    Private oCoin(2) As Coin

    ''' <summary>
    ''' The values a coin can be worth, one rolled for each coin.
    ''' </summary>
    Private coinScore() As Integer = {10, 50, 100, 500}

    Public Sub LoadCoin()
        hndCoin = DX.LoadGraph("m\1000_coin.bmp")
    End Sub

    Public Sub MakeCoin()
        Dim i As Integer
        ' Always refills all three slots, including any that EraseCoin emptied.
        For i = 0 To 2
            ' All coins start at the same X and differ only in Y and value.
            Dim wX As Integer = 608
            ' Y ranges from 32 to 448 inclusive.
            Dim wY As Integer = 32 + DX.GetRand(416)
            ' GetRand(3) yields 0 to 3 inclusive, so any of the four values can be picked. For
            ' example, a roll of 2 gives 100.
            Dim wSc As Integer = coinScore(DX.GetRand(3))
            oCoin(i) = New Coin(wX, wY, wSc)
        Next
    End Sub

    ''' <summary>
    ''' Only slot i is emptied. CoinExists then reports False for it and DrawCoin skips it until the
    ''' next MakeCoin.
    ''' </summary>
    Public Sub EraseCoin(i As Integer)
        oCoin(i) = Nothing
    End Sub

    Public Sub DrawCoin()
        Dim i As Integer
        For i = 0 To 2
            If (CoinExists(i)) Then
                oCoin(i).Draw()
            End If
        Next
    End Sub

    Public Function CoinHandle() As Integer
        CoinHandle = hndCoin
    End Function

    Public Function CoinExists(i As Integer) As Boolean
        If (oCoin(i) IsNot Nothing) Then
            CoinExists = True
        Else
            CoinExists = False
        End If
    End Function

    ''' <summary>
    ''' Unlike CoinX and the others, this does not check CoinExists, so an empty slot raises
    ''' NullReferenceException instead of returning -1.
    ''' </summary>
    Public Function CoinSc(i As Integer) As Integer
        CoinSc = oCoin(i).Score()
    End Function

    Public Function CoinX(i As Integer) As Integer
        If (CoinExists(i)) Then
            CoinX = oCoin(i).X
        Else
            ' Returns -1 when the slot is empty. Callers check CoinExists first.
            CoinX = -1
        End If
    End Function

    Public Function CoinY(i As Integer) As Integer
        If (CoinExists(i)) Then
            CoinY = oCoin(i).Y
        Else
            CoinY = -1
        End If
    End Function

    Public Function CoinW(i As Integer) As Integer
        If (CoinExists(i)) Then
            CoinW = oCoin(i).Width
        Else
            CoinW = -1
        End If
    End Function

    Public Function CoinH(i As Integer) As Integer
        If (CoinExists(i)) Then
            CoinH = oCoin(i).Height
        Else
            CoinH = -1
        End If
    End Function
End Module

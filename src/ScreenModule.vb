' Loads the four full-screen images once and draws one per state at the top-left corner. DFALSE as
' the last DrawGraph argument turns transparency off, so the image fully covers the cleared frame
' beneath.
Imports DxLibDLL

Module ScreenModule

    Private hndTitle As Integer
    Private hndBack As Integer
    Private hndClear As Integer
    Private hndGameOver As Integer

    Public Sub LoadScreen()
        hndTitle = DX.LoadGraph("m\1000en-title.jpg")
        hndBack = DX.LoadGraph("m\1000en-scr.jpg")
        hndClear = DX.LoadGraph("m\1000en-clear.jpg")
        hndGameOver = DX.LoadGraph("m\1000en-over.jpg")
    End Sub

    Public Sub DrawTitle()
        DX.DrawGraph(0, 0, hndTitle, ValiableAndConstModule.DFALSE)
    End Sub

    Public Sub DrawScreen()
        DX.DrawGraph(0, 0, hndBack, ValiableAndConstModule.DFALSE)
    End Sub

    Public Sub DrawGameOver()
        DX.DrawGraph(0, 0, hndGameOver, ValiableAndConstModule.DFALSE)
    End Sub

    Public Sub DrawClear()
        DX.DrawGraph(0, 0, hndClear, ValiableAndConstModule.DFALSE)
    End Sub
End Module

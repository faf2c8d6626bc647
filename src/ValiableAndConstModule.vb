Module ValiableAndConstModule

    '定数関連の宣言（定数は大文字の英字名でつける！）
    ' 画像表示範囲を設定する為の定数
    Public Const SCREEN_X As Integer = 0    ' X座標
    Public Const SCREEN_Y As Integer = 0    ' Y座標
    Public Const SCREEN_W As Integer = 640  ' 幅
    Public Const SCREEN_H As Integer = 480  ' 高さ
    ''' <summary>
    ''' Integer flags matching DxLib's TRUE and FALSE. VB's True converts to -1, not DTRUE.
    ''' </summary>
    Public Const DTRUE As Integer = 1
    Public Const DFALSE As Integer = 0

    ''' <summary>
    ''' State codes for Func. They only need to be distinct.
    ''' </summary>
    Public Const FUNC_INIT As Integer = 0
    Public Const FUNC_TITLE As Integer = 100
    Public Const FUNC_PLAYINIT As Integer = 200
    Public Const FUNC_MAIN As Integer = 300
    Public Const FUNC_CLEAR As Integer = 400
    Public Const FUNC_GAMEOVER As Integer = 500
    Public Const FUNC_QUIT As Integer = 600

    ''' <summary>
    ''' Counted in frames, one per loop pass.
    ''' </summary>
    Public Const GAMEOVER_START As Integer = 180    'ゲームオーバー待機時間

    ''' <summary>
    ''' Indices into seHnd, so they must stay within 0 to 3.
    ''' </summary>
    Public Const SE_FIRE As Integer = 0
    Public Const SE_MONEY As Integer = 1
    Public Const SE_POT As Integer = 2
    Public Const SE_MYS As Integer = 3

    Public Const PHRASE_OVER As Integer = 1

    ' 変数の宣言

    ' 設定など
    ' ウィンドウモード設定
    Public WindowMode As Integer = DTRUE
    ''' <summary>
    ''' Set as the window caption after DxLib_Init.
    ''' </summary>
    Public sTitle As String = "Senen"
    ''' <summary>
    ''' Current state, read once per frame by Main.
    ''' </summary>
    Public Func As Integer

    Public vGameOverCnt As Integer
    ''' <summary>
    ''' Set to 1 when a round starts and raised by LevelUp. MakeBlock makes one block more than it.
    ''' </summary>
    Public vLevel As Integer
End Module

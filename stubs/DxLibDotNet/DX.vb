''' <summary>
''' Stand-in for DxLib's .NET binding (DxLibDotNet.dll), which is Windows-only. It keeps the real
''' library's values and return codes for the members that Senen calls, opens a 640x480 window with
''' Windows Forms, draws with System.Drawing and, having no sound device, writes the file name of
''' each sound played to standard output.
''' </summary>
Public NotInheritable Class DX

    Public Const DX_SCREEN_BACK As Integer = -2
    Public Const DX_PLAYTYPE_BACK As Integer = 1
    Public Const DX_INPUT_KEY_PAD1 As Integer = &H1001
    Public Const KEY_INPUT_ESCAPE As Integer = &H1
    Public Const PAD_INPUT_DOWN As Integer = &H1
    Public Const PAD_INPUT_UP As Integer = &H8
    Public Const PAD_INPUT_A As Integer = &H10
    Public Const PAD_INPUT_10 As Integer = &H2000

    ' Keys that set the pad bits: Down, Up, Z (PAD_INPUT_A) and Space (PAD_INPUT_10).
    Private Shared ReadOnly padKeys As New Dictionary(Of Keys, Integer) From {
        {Keys.Down, PAD_INPUT_DOWN}, {Keys.Up, PAD_INPUT_UP}, {Keys.Z, PAD_INPUT_A}, {Keys.Space, PAD_INPUT_10}}

    Private Shared windowMode As Integer = 1
    Private Shared window As Form
    Private Shared closed As Boolean
    Private Shared ReadOnly held As New HashSet(Of Keys)
    Private Shared backBuffer As Bitmap
    Private Shared screen As Graphics
    Private Shared ReadOnly frameClock As Stopwatch = Stopwatch.StartNew()
    Private Shared ReadOnly graphs As New List(Of Image)
    Private Shared ReadOnly sounds As New List(Of String)
    Private Shared ReadOnly random As New Random()
    ' Makes black (0,0,0) transparent when DrawGraph's transFlag is TRUE.
    Private Shared ReadOnly blackKey As New ImageAttributes()

    Shared Sub New()
        blackKey.SetColorKey(Color.Black, Color.Black)
    End Sub

    ''' <summary>
    ''' DxLib's paths use "\"; the local file system may not.
    ''' </summary>
    Private Shared Function LocalName(fileName As String) As String
        Return fileName.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Public Shared Function ChangeWindowMode(flag As Integer) As Integer
        windowMode = flag
        Return 0
    End Function

    Public Shared Function DxLib_Init() As Integer
        window = New Form With {.ClientSize = New Size(640, 480), .MaximizeBox = False,
            .FormBorderStyle = If(windowMode = 1, FormBorderStyle.FixedSingle, FormBorderStyle.None)}
        AddHandler window.KeyDown, Sub(s, e) held.Add(e.KeyCode)
        AddHandler window.KeyUp, Sub(s, e) held.Remove(e.KeyCode)
        AddHandler window.FormClosed, Sub(s, e) closed = True
        closed = False
        held.Clear()
        backBuffer = New Bitmap(640, 480)
        screen = Graphics.FromImage(backBuffer)
        window.Show()
        Application.DoEvents()
        Return 0
    End Function

    Public Shared Function SetWindowText(text As String) As Integer
        window.Text = text
        Return 0
    End Function

    Public Shared Function SetDrawScreen(drawScreen As Integer) As Integer
        ' The back buffer is the only draw screen.
        Return 0
    End Function

    Public Shared Function ClearDrawScreen() As Integer
        screen.Clear(Color.Black)
        Return 0
    End Function

    Public Shared Function ScreenFlip() As Integer
        If Not closed Then
            Using g As Graphics = window.CreateGraphics()
                g.DrawImageUnscaled(backBuffer, 0, 0)
            End Using
        End If
        Application.DoEvents()
        ' Stands in for the wait for vertical sync: about 60 frames a second.
        Dim wait As Integer = 16 - CInt(frameClock.ElapsedMilliseconds)
        If wait > 0 Then Threading.Thread.Sleep(wait)
        frameClock.Restart()
        Return 0
    End Function

    Public Shared Function ProcessMessage() As Integer
        Application.DoEvents()
        Return If(closed, -1, 0)
    End Function

    ''' <summary>
    ''' Only Escape is ever reported here, and any other key code gives 0, unlike DxLib, which
    ''' reports whichever key is asked for.
    ''' </summary>
    Public Shared Function CheckHitKey(keyCode As Integer) As Integer
        Return If(keyCode = KEY_INPUT_ESCAPE AndAlso held.Contains(Keys.Escape), 1, 0)
    End Function

    Public Shared Function GetJoypadInputState(inputType As Integer) As Integer
        Dim state As Integer = 0
        For Each k As Keys In held
            If padKeys.ContainsKey(k) Then state = state Or padKeys(k)
        Next
        Return state
    End Function

    Public Shared Function LoadGraph(fileName As String) As Integer
        If Not File.Exists(LocalName(fileName)) Then Return -1
        graphs.Add(New Bitmap(LocalName(fileName)))
        Return graphs.Count - 1
    End Function

    ''' <summary>
    ''' An invalid handle such as -1 throws ArgumentOutOfRangeException in this stub, whereas
    ''' DxLib's DrawGraph returns -1.
    ''' </summary>
    Public Shared Function DrawGraph(x As Integer, y As Integer, grHandle As Integer, transFlag As Integer) As Integer
        Dim img As Image = graphs(grHandle)
        screen.DrawImage(img, New Rectangle(x, y, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel,
                         If(transFlag <> 0, blackKey, Nothing))
        Return 0
    End Function

    Public Shared Function GetGraphSize(grHandle As Integer, ByRef sizeX As Integer, ByRef sizeY As Integer) As Integer
        sizeX = graphs(grHandle).Width
        sizeY = graphs(grHandle).Height
        Return 0
    End Function

    Public Shared Function LoadSoundMem(fileName As String) As Integer
        If Not File.Exists(LocalName(fileName)) Then Return -1
        sounds.Add(fileName)
        Return sounds.Count - 1
    End Function

    Public Shared Function PlaySoundMem(soundHandle As Integer, playType As Integer) As Integer
        Console.WriteLine(sounds(soundHandle))
        Return 0
    End Function

    Public Shared Function GetRand(randMax As Integer) As Integer
        Return random.Next(randMax + 1)
    End Function

    Public Shared Function GetColor(red As Integer, green As Integer, blue As Integer) As Integer
        Return (red << 16) Or (green << 8) Or blue
    End Function

    Public Shared Function DrawString(x As Integer, y As Integer, text As String, color As Integer) As Integer
        Using brush As New SolidBrush(Drawing.Color.FromArgb(&HFF000000 Or color))
            screen.DrawString(text, SystemFonts.DefaultFont, brush, x, y)
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' This only closes the window. Loaded graphs and sounds stay in their lists, so handles keep
    ''' counting up after a later DxLib_Init, while DxLib's DxLib_End frees them all.
    ''' </summary>
    Public Shared Function DxLib_End() As Integer
        If Not closed Then window.Close()
        Return 0
    End Function
End Class

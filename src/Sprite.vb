' Base for the drawn objects: it holds an image handle, a Double position and the image size read
' when Handle is set. Move shifts the position and then tests all four screen edges. With Revise
' set to 1 it clamps the sprite back inside; otherwise it raises Out for the owner to act on.
Imports DxLibDLL

Public Class Sprite

    Private fHandle As Integer
    Private fX As Double
    Private fY As Double
    Private fW As Double
    Private fH As Double
    Private fHosei As Integer
    ''' <summary>
    ''' Only ever set to 1 in this class and never cleared, so once a sprite is flagged it stays
    ''' out.
    ''' </summary>
    Private fOut As Integer

    Public Sub Draw()
        ' DTRUE turns on transparency, and the Double position is converted to whole pixels on the
        ' call.
        DX.DrawGraph(fX, fY, fHandle, ValiableAndConstModule.DTRUE)
    End Sub

    ''' <summary>
    ''' Example for a width of 16, starting at X 40 and moving 4 per call: fX + 16 first exceeds 640
    ''' at fX 628, after 147 calls, so Out becomes 1 then.
    ''' </summary>
    Public Sub Move(pVX As Double, pVY As Double)
        fX = fX + pVX
        fY = fY + pVY

        '横関係の補正
        If (fX < ValiableAndConstModule.SCREEN_X) Then
            If (fHosei = 1) Then
                fX = ValiableAndConstModule.SCREEN_X
            Else
                fOut = 1
            End If
        End If
        ' The right and bottom tests use the far edge, so a sprite counts as out as soon as any
        ' part passes the boundary.
        If (fX + fW > ValiableAndConstModule.SCREEN_W) Then
            If (fHosei = 1) Then
                fX = ValiableAndConstModule.SCREEN_W - fW
            Else
                fOut = 1
            End If
        End If

        '縦関係の補正
        If (fY < ValiableAndConstModule.SCREEN_Y) Then
            If (fHosei = 1) Then
                fY = ValiableAndConstModule.SCREEN_Y
            Else
                fOut = 1
            End If
        End If
        If (fY + fH > ValiableAndConstModule.SCREEN_H) Then
            If (fHosei = 1) Then
                fY = ValiableAndConstModule.SCREEN_H - fH
            Else
                fOut = 1
            End If
        End If
    End Sub

    Public Property Handle() As Object
        '＃Get↓
        Get
            Return fHandle
        End Get
        '＃Set↓
        Set(ByVal value As Object)
            ' Setting the handle also refreshes Width and Height from the image, so the image must
            ' be loaded before a sprite is built.
            fHandle = value

            Dim tW As Integer
            Dim tH As Integer
            DX.GetGraphSize(fHandle, tW, tH)
            fW = tW
            fH = tH
        End Set
    End Property

    Public Property X() As Object
        '＃Get↓
        Get
            Return fX
        End Get
        '＃Set↓
        Set(ByVal value As Object)
            fX = value
        End Set
    End Property

    Public Property Y() As Object
        '＃Get↓
        Get
            Return fY
        End Get
        '＃Set↓
        Set(ByVal value As Object)
            fY = value
        End Set
    End Property

    Public ReadOnly Property Width() As Object
        '＃Get↓
        Get
            Return fW
        End Get
    End Property

    Public ReadOnly Property Height() As Object
        '＃Get↓
        Get
            Return fH
        End Get
    End Property

    Public Property Revise() As Object
        '＃Get↓
        Get
            Return fHosei
        End Get
        '＃Set↓
        Set(ByVal value As Object)
            fHosei = value
        End Set
    End Property

    Public ReadOnly Property Out() As Object
        '＃Get↓
        Get
            Return fOut
        End Get
    End Property
End Class

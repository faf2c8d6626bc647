''' <summary>
''' Player sprite holding hit points, starting at 5. Damage subtracts 1 with no floor, gainHP adds 2
''' capped at 5 (4 becomes 6, then 5), and recoverHP refills to 5.
''' </summary>
Public Class Man
    Inherits Sprite

    Private pMode As Integer
    Private pHP As Integer

    Public Sub New()
        Handle = ManHandle(0)
        X = 10
        Y = 186
        pMode = 0
        pHP = 5
        Revise = 0
    End Sub

    Public Sub Damage()
        pHP = pHP - 1
    End Sub

    Public Sub gainHP()
        pHP = pHP + 2
        If (pHP >= 5) Then
            pHP = 5
        End If
    End Sub

    Public Sub recoverHP()
        pHP = 5
    End Sub

    Public ReadOnly Property Pow() As Integer
        Get
            Return pHP
        End Get
    End Property
End Class

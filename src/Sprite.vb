' Base class for moving images: it holds a graph handle, position and size, and draws itself with
' transparency. It moves by a velocity while checking the playfield, and on each edge Move either
' clamps the sprite back inside when Revise is DTRUE or sets Out.
Imports DxLibDLL

Public Class Sprite
    Public Sub New()

    End Sub

    Private fHandle As Integer
    Private fX As Double
    Private fY As Double
    Private fW As Double
    Private fH As Double
    ''' <summary>
    ''' DTRUE clamps at edges instead of flagging Out; exposed as Revise.
    ''' </summary>
    Private fHosei As Integer
    ''' <summary>
    ''' Out stays DTRUE once set; callers like ShotMove erase the sprite on it.
    ''' </summary>
    Private fOut As Integer

    Public Sub Draw()
        DX.DrawGraph(fX, fY, fHandle, DX.TRUE)
    End Sub

    Public Sub Move(pVX As Double, pVY As Double)
        fX += pVX
        fY += pVY
        If fX < SCREEN_X Then
            If fHosei = DTRUE Then
                fX = SCREEN_X
            Else
                fOut = DTRUE
            End If
        End If
        ' E.g. width 32 and X moved to 620: 652 exceeds 640, so X becomes 608 or Out is set.
        If (fX + fW) > SCREEN_X + SCREEN_W Then
            If fHosei = DTRUE Then
                fX = SCREEN_X + SCREEN_W - fW
            Else
                fOut = DTRUE
            End If
        End If
        If fY < SCREEN_Y Then
            If fHosei = DTRUE Then
                fY = SCREEN_Y
            Else
                fOut = DTRUE
            End If
        End If
        If (fY + fH) > SCREEN_Y + SCREEN_H Then
            If fHosei = DTRUE Then
                fY = SCREEN_Y + SCREEN_H - fH
            Else
                fOut = DTRUE
            End If
        End If
    End Sub
    Public Property Handle()
        Get
            Return fHandle
        End Get
        Set(value)
            fHandle = value
            ' Width and height come from the image, so Handle must be set before Move gives
            ' correct edge checks.
            DX.GetGraphSize(fHandle, fW, fH)
        End Set

    End Property

    Public Property X()
        Get
            Return fX
        End Get
        Set(value)
            fX = value
        End Set
    End Property

    Public Property Y()
        Get
            Return fY
        End Get
        Set(value)
            fY = value
        End Set
    End Property
    Public ReadOnly Property Width()
        Get
            Return fW
        End Get
    End Property

    Public ReadOnly Property Height()
        Get
            Return fH
        End Get
    End Property
    Public Property Revise()
        Get
            Return fHosei
        End Get
        Set(value As Object)
            fHosei = value
        End Set
    End Property
    Public ReadOnly Property Out()
        Get
            Return fOut
        End Get
    End Property

End Class

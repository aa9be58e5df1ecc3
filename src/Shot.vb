''' <summary>
''' Player projectiles: a Shot is a Sprite with a type-based image, attack value and fixed velocity,
''' and ShotModule keeps shots in the shared oShot slots. Create routines place new shots relative
''' to oFighter in the first free slot. ShotMain then moves every shot, drops any that left the
''' playfield, and draws the rest.
''' </summary>
Public Class Shot
    Inherits Sprite
    Public Sub New(pX As Integer, pY As Integer, pType As Integer)
        ' pType must be 0, 1 or 2, as it indexes both this table and the image handles; type 0
        ' deals 1, the missiles 5.
        Dim iAPs() As Integer = {1, 5, 5}
        fType = pType
        ' Handle is set first because its setter reads the image size that Move uses for edge
        ' checks.
        Handle = ShotModule.getShotHnd(fType)
        fAP = iAPs(fType)
        X = pX
        Y = pY

        Select Case fType
            Case (0)
                fVX = SPEED
                fVY = 0
            Case (1)
                ' Missiles move diagonally at half speed: each axis gets 5 / 2 / √2 ≈ 1.77 pixels
                ' per frame, about 2.5 overall.
                fVX = SPEED / 2 / Math.Sqrt(2)
                fVY = -SPEED / 2 / Math.Sqrt(2)
            Case (2)
                fVX = SPEED / 2 / Math.Sqrt(2)
                fVY = SPEED / 2 / Math.Sqrt(2)
        End Select

    End Sub

    Private fType As Integer
    Private fAP As Integer
    Private fVX As Double
    Private fVY As Double

    Private Const SPEED = 5

    Public Sub ShotMove()
        ' Revise is left at 0 by the constructor, so leaving the playfield marks Out instead of
        ' clamping.
        Move(fVX, fVY)
    End Sub

    Public ReadOnly Property Atk()
        Get
            Return fAP
        End Get
    End Property


End Class

Module ShotModule
    Private hnd(2) As Integer

    Public Sub loadShotGraph()
        Dim i As Integer
        Dim aFile() As String = {"m\shot1.bmp", "m\shot2.bmp", "m\shot2.bmp"}
        For i = 0 To 2
            hnd(i) = mLoadGraph(aFile(i))
        Next
    End Sub
    Public Function getShotHnd(pIdx As Integer) As Integer
        Return hnd(pIdx)
    End Function

    Public Sub ShotCreate()
        Dim sid As Integer
        Dim ix As Double
        Dim iy As Double

        sid = ShotID()
        If sid = -1 Then
            Return
        End If
        SoundModule.Sound_PlaySE(SE_SHOT)
        ix = oFighter.X + oFighter.Width
        ' Starts at the fighter's right edge, 12 pixels above its vertical centre; oFighter must
        ' exist.
        iy = oFighter.Y + oFighter.Height / 2 - 12

        oShot(sid) = New Shot(ix, iy, 0)   'へんすうでもつ

    End Sub

    Public Sub ShotCreate_Miso()
        Dim buf_ix As Double
        Dim buf_iy As Double
        Dim sid As Integer

        ' Missile 1 starts 18 pixels above the fighter heading up-right, missile 2 at its bottom
        ' heading down-right; each takes its own slot, so one may fire alone.
        For i = 1 To 2
            Select Case i
                Case 1
                    buf_ix = oFighter.X + oFighter.Width / 2
                    buf_iy = oFighter.Y - 18
                Case 2
                    buf_ix = oFighter.X + oFighter.Width / 2
                    buf_iy = oFighter.Y + oFighter.Height
            End Select

            sid = ShotID()

            If sid <> -1 Then
                SoundModule.Sound_PlaySE(SE_MISO)
                oShot(sid) = New Shot(buf_ix, buf_iy, i)
            End If

        Next
    End Sub

    Public Sub ShotCreate_old()
        Dim sid As Integer
        Dim ix As Double
        Dim iy As Double

        For i = 0 To 2
            Select Case (i)
                Case (0)
                    ix = oFighter.X + oFighter.Width
                    iy = oFighter.Y + oFighter.Height / 2 - 12
                Case (1)
                    ix = oFighter.X + oFighter.Width / 2
                    iy = oFighter.Y - 18
                Case (2)
                    ix = oFighter.X + oFighter.Width / 2
                    iy = oFighter.Y + oFighter.Height
            End Select
            sid = ShotID()
            If sid <> -1 Then
                oShot(sid) = New Shot(ix, iy, i)
            End If
        Next
    End Sub
    Public Sub ShotMain()
        ShotMove()
        ShotDraw()
    End Sub
    Public Sub ShotMove()
        Dim i As Integer

        For i = 0 To SHOTS_MAX - 1
            If ShotExists(i) Then
                oShot(i).ShotMove()
                ' Erasing during the move pass means ShotDraw in the same frame skips shots that
                ' left.
                If oShot(i).Out = DTRUE Then
                    ShotErase(i)
                End If
            End If
        Next
    End Sub
    Public Sub ShotDraw()
        Dim i As Integer

        For i = 0 To SHOTS_MAX - 1
            If ShotExists(i) Then
                oShot(i).Draw()
            End If
        Next
    End Sub
    Public Sub ShotErase(pid As Integer)
        oShot(pid) = Nothing
    End Sub
    Public Sub ShotClear()
        Dim i As Integer
        For i = 0 To SHOTS_MAX - 1
            ShotErase(i)
        Next
    End Sub
    Public Function ShotExists(pid As Integer) As Boolean
        If oShot(pid) IsNot Nothing Then
            Return DTRUE
        Else
            Return DFALSE
        End If
    End Function

    ''||よく出てくる。任意の型を返す関数　ここでいうIntegerのところ
    Public Function ShotID() As Integer
        Dim i As Integer
        For i = 0 To SHOTS_MAX - 1
            ' Returns the lowest empty slot, or -1 when all SHOTS_MAX slots are in use.
            If ShotExists(i) = DFALSE Then
                Return i
            End If
        Next
        Return -1
    End Function


End Module

''' <summary>
''' An enemy's bullet, flying straight at where the fighter stood when it was fired.
''' </summary>
Public Class Ballet
    Inherits Sprite
    Public Sub New(pX As Double, pY As Double)
        Handle = BalletModule.getBalletHnd()
        X = pX - Width / 2
        Y = pY - Height / 2
        ' The aim is the fighter's centre at the moment of firing, measured from the firing point
        ' rather than from the bullet's corner.
        Dim dx As Double = oFighter.X + oFighter.Width / 2 - pX
        Dim dy As Double = oFighter.Y + oFighter.Height / 2 - pY
        ' Math.Max keeps the division defined when the fighter's centre is the firing point; then
        ' dx = dy = 0 and the bullet stands still. For dx = 30 and dy = 40, dLen = 50.
        Dim dLen = Math.Max(1, Math.Sqrt(dx * dx + dy * dy))
        ' Continuing that example, fVX = 3 * 30 / 50 = 1.8 and fVY = 2.4, so the bullet covers
        ' SPEED pixels a frame. The velocity is fixed here and never re-aimed.
        fVX = SPEED * dx / dLen
        fVY = SPEED * dy / dLen
    End Sub

    Private fVX As Double
    Private fVY As Double

    Private Const SPEED = 3

    Public Sub BalletMove()
        Move(fVX, fVY)
    End Sub
End Class

Module BalletModule
    Private hnd As Integer

    Public Sub loadBalletGraph()
        hnd = mLoadGraph("m\ballet.png")
    End Sub
    Public Function getBalletHnd() As Integer
        Return hnd
    End Function

    ''' <summary>
    ''' Fires at the fighter from (pX, pY); with no fighter, or every slot taken, nothing is fired.
    ''' </summary>
    Public Sub BalletCreate(pX As Double, pY As Double)
        Dim bid As Integer
        bid = BalletID()
        ' The fighter check matters because the constructor reads oFighter.X. Or evaluates both
        ' sides, but BalletID only searches the slots.
        If bid = -1 Or Not FighterExists() Then
            Return
        End If
        oBallet(bid) = New Ballet(pX, pY)
    End Sub

    Public Sub BalletMain()
        Dim i As Integer
        For i = 0 To BALLETS_MAX - 1
            If BalletExists(i) Then
                oBallet(i).BalletMove()
                ' A bullet that has left the area is erased in the same frame instead of being
                ' drawn.
                If oBallet(i).Out = DTRUE Then
                    BalletErase(i)
                Else
                    oBallet(i).Draw()
                End If
            End If
        Next
    End Sub

    Public Sub BalletErase(pid As Integer)
        oBallet(pid) = Nothing
    End Sub
    Public Sub BalletClear()
        Dim i As Integer
        For i = 0 To BALLETS_MAX - 1
            BalletErase(i)
        Next
    End Sub
    Public Function BalletExists(pid As Integer) As Boolean
        Return oBallet(pid) IsNot Nothing
    End Function

    ''' <summary>
    ''' Takes the lowest empty slot, so erased slots are reused first.
    ''' </summary>
    Public Function BalletID() As Integer
        Dim i As Integer
        For i = 0 To BALLETS_MAX - 1
            If Not BalletExists(i) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Module

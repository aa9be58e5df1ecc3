''' <summary>
''' An explosion, shown for a while and then gone: type 0 an enemy's, 1 the fighter's (SelfVanish)
''' and 2 the boss's (BossExplode).
''' </summary>
Public Class Explode
    Inherits Sprite
    Public Sub New(pX As Integer, pY As Integer, pType As Integer)
        ' Frames shown, by type.
        Dim iTimes() As Integer = {30, 90, 150}
        Handle = ExplodeModule.getVanishHnd(pType)
        X = pX
        Y = pY
        fCnt = iTimes(pType)
    End Sub

    Private fCnt As Integer

    ''' <summary>
    ''' Draws one frame of the explosion.
    ''' </summary>
    Public Sub Update()
        fCnt -= 1
        Draw()
    End Sub

    Public ReadOnly Property IsEnd() As Boolean
        Get
            Return fCnt <= 0
        End Get
    End Property
End Class

Public Class BossExplode
    Inherits Explode
    Public Sub New(pX As Integer, pY As Integer)
        MyBase.New(pX, pY, 2)
    End Sub
End Class

Module ExplodeModule
    Private hnd(2) As Integer

    Public Sub LoadVanishGraph()
        Dim i As Integer
        Dim aFile() As String = {"m\explode.png", "m\selfexplode.png", "m\bossexplode.png"}
        For i = 0 To 2
            hnd(i) = mLoadGraph(aFile(i))
        Next
    End Sub
    Public Function getVanishHnd(pType As Integer) As Integer
        Return hnd(pType)
    End Function

    Public Sub VanishCreate(pX As Integer, pY As Integer)
        Dim i As Integer
        For i = 0 To VANISHES_MAX - 1
            If oVanish(i) Is Nothing Then
                oVanish(i) = New Explode(pX, pY, 0)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' The fighter's explosion, made while oFighter still stands.
    ''' </summary>
    Public Sub VanishCreateSelf()
        oSelfVanish = New SelfVanish(oFighter.X, oFighter.Y)
    End Sub

    Public Sub VanishClear()
        Dim i As Integer
        For i = 0 To VANISHES_MAX - 1
            oVanish(i) = Nothing
        Next
        oSelfVanish = Nothing
        oBossVanish = Nothing
    End Sub

    ''' <summary>
    ''' Advances and draws every explosion. Once the fighter's is over the game is lost, and once
    ''' the boss's is over the stage is cleared.
    ''' </summary>
    Public Sub DrawExplode()
        Dim i As Integer
        For i = 0 To VANISHES_MAX - 1
            oVanish(i) = Advance(oVanish(i))
        Next
        If oSelfVanish IsNot Nothing Then
            oSelfVanish = Advance(oSelfVanish)
            If oSelfVanish Is Nothing Then SetFade(FADE_GAMEOVER)
        End If
        If oBossVanish IsNot Nothing Then
            oBossVanish = Advance(oBossVanish)
            If oBossVanish Is Nothing Then SetFade(FADE_CLEAR)
        End If
    End Sub

    ''' <summary>
    ''' Nothing once the explosion is over.
    ''' </summary>
    Private Function Advance(pVanish As Explode) As Explode
        If pVanish Is Nothing Then Return Nothing
        pVanish.Update()
        If pVanish.IsEnd Then Return Nothing
        Return pVanish
    End Function
End Module

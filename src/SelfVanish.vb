' An Explode at the given point with its third argument fixed to 1.
Imports DxLibDLL.DX

Partial Class SelfVanish
    Inherits Explode
    Public Sub New(pX As Integer, pY As Integer)
        MyBase.New(pX, pY, 1)
    End Sub
End Class

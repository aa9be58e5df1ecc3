' Draws the score line at the top and the shield line at the bottom, with red labels and white
' values. Positions come from measured string widths, so each value starts right after its label.
Imports Sinryo.ValiableAndConstModule

Module InfoModule
    'インフォメーション処理
    Public Sub DrawScore()
        Dim iColor As UInt32
        Dim iColValue As UInt32
        iColor = mGetColor(255, 0, 0)
        iColValue = mGetColor(255, 255, 255)

        Dim iX As Integer
        Dim iY As Integer
        iX = 5
        iY = 5

        mDrawString(iX, iY, "SCORE:", iColor)
        Dim iLen As Integer
        Dim iWid As Integer
        iLen = mGetStringLength("SCORE:")
        iWid = mGetStringWidth("SCORE:", iLen)
        Dim sStr As String
        sStr = Format(vScore, "00000000")
        mDrawString(iX + iWid, iY, sStr, iColValue)
        iLen = mGetStringLength("00000000")
        iWid = mGetStringWidth("00000000", iLen)

        Dim iX2 As Integer
        ' The hi-score is right-aligned against x=635: its eight-digit value starts at 635 minus
        ' its width, and the label goes just left of that.
        iX2 = 635 - iWid
        iLen = mGetStringLength("HI-SCORE:")
        iWid = mGetStringWidth("HI-SCORE:", iLen)
        mDrawString(iX2 - iWid, iY, "HI-SCORE:", iColor)
        sStr = Format(vHiScore, "00000000")
        mDrawString(iX2, iY, sStr, iColValue)
    End Sub
    Public Sub DrawHP()
        Dim iHp As Integer
        Dim iColor As UInt32
        Dim iColValue As UInt32
        iColor = mGetColor(255, 0, 0)
        iColValue = mGetColor(255, 255, 255)


        If FighterExists() = True Then
            iHp = oFighter.HP
        Else
            iHp = 0
        End If

        Dim iX As Integer
        Dim iY As Integer
        iX = 5
        iY = 443

        mDrawString(iX, iY, "SHIELD:", iColor)
        Dim iLen As Integer
        Dim iWid As Integer
        iLen = mGetStringLength("SHIELD:")
        iWid = mGetStringWidth("SHIELD:", iLen)
        Dim sStr As String
        ' Shield shows one ">" per HP point; with no fighter, HP is taken as 0, which gives an
        ' empty string.
        sStr = New String(">"c, iHp)

        mDrawString(iX + iWid, iY, sStr, iColValue)
    End Sub
End Module

Imports DxLibDLL.DX

''' <summary>
''' The game's calls onto the DX Library, and the pad state that Stick() gives.
''' </summary>
Module DxWrapModule
    Private oStick As New JoyPadInfo

    Public Function mLoadGraph(pFile As String) As Integer
        Return LoadGraph(pFile)
    End Function

    Public Sub mDrawGraph(pX As Integer, pY As Integer, pHnd As Integer, pTrans As Integer)
        DrawGraph(pX, pY, pHnd, pTrans)
    End Sub

    Public Sub mDrawString(pX As Integer, pY As Integer, pStr As String, pColor As UInt32)
        DrawString(pX, pY, pStr, pColor)
    End Sub

    Public Function mGetColor(pR As Integer, pG As Integer, pB As Integer) As UInt32
        Return GetColor(pR, pG, pB)
    End Function

    Public Function mGetStringLength(pStr As String) As Integer
        Return Len(pStr)
    End Function

    Public Function mGetStringWidth(pStr As String, pLen As Integer) As Integer
        Return GetDrawStringWidth(pStr, pLen)
    End Function

    Public Function mLoadSound(pFile As String) As Integer
        Return LoadSoundMem(pFile)
    End Function

    Public Sub mPlaySound(pHnd As Integer, pType As Integer)
        PlaySoundMem(pHnd, pType)
    End Sub

    Public Sub mStopSound(pHnd As Integer)
        StopSoundMem(pHnd)
    End Sub

    ''' <summary>
    ''' 0 to pMax, both included.
    ''' </summary>
    Public Function mRnd(pMax As Integer) As Integer
        Return GetRand(pMax)
    End Function

    ''' <summary>
    ''' Main reads the pad once a frame. Each direction, button and Start then holds the number of
    ''' frames it has been held, 0 when up, so 1 is the frame of the press.
    ''' </summary>
    Public Sub ReadStick()
        Dim iPad = GetJoypadInputState(DX_INPUT_KEY_PAD1)
        With oStick
            .Up = Held(.Up, iPad And PAD_INPUT_UP)
            .Down = Held(.Down, iPad And PAD_INPUT_DOWN)
            .Left = Held(.Left, iPad And PAD_INPUT_LEFT)
            .Right = Held(.Right, iPad And PAD_INPUT_RIGHT)
            ' Buttons 0 to 7 are PAD_INPUT_1 to PAD_INPUT_8, one bit apart.
            For i = 0 To 7
                .SetTrig(i, Held(.GetTrig(i), iPad And (PAD_INPUT_1 << i)))
            Next
            .Start = Held(.Start, iPad And PAD_INPUT_10)
        End With
    End Sub

    Private Function Held(pCount As Integer, pBit As Integer) As Integer
        Return If(pBit = 0, 0, pCount + 1)
    End Function

    Public Function Stick() As JoyPadInfo
        Return oStick
    End Function
End Module

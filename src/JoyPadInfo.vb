''' <summary>
''' Holds one snapshot of gamepad state: four direction values, eight button values indexed 0 to 7,
''' and a start value. All of them are integers that start at 0. Directions and start are plain
''' properties, while buttons are read and written by index through GetTrig and SetTrig.
''' </summary>
Public Class JoyPadInfo
    Private fUp As Integer
    Private fDown As Integer
    Private fRight As Integer
    Private fLeft As Integer
    ''' <summary>
    ''' New Integer(7) creates eight elements, with indexes 0 to 7.
    ''' </summary>
    Private fTrigger() As Integer = New Integer(7) {} 'ボタン8つ
    Private fStart As Integer 'スタートボタン

    Public Sub New()
        fUp = 0
        fDown = 0
        fRight = 0
        fLeft = 0
        For i = 0 To 7
            fTrigger(i) = 0
        Next
        fStart = 0
    End Sub

    ''' <summary>
    ''' pBtn must be from 0 to 7; any other index throws IndexOutOfRangeException from the array.
    ''' </summary>
    Public Function GetTrig(pBtn As Integer) As Integer
        GetTrig = fTrigger(pBtn)
    End Function

    ''' <summary>
    ''' Omitting pVal clears the button to 0.
    ''' </summary>
    Public Sub SetTrig(pBtn As Integer, Optional pVal As Integer = 0) '実引数が省略可能
        fTrigger(pBtn) = pVal
    End Sub

    Public Property Up As Integer
        Get
            Up = fUp
        End Get
        Set(value As Integer)
            fUp = value
        End Set
    End Property

    Public Property Down As Integer
        Get
            Down = fDown
        End Get
        Set(value As Integer)
            fDown = value
        End Set
    End Property
    Public Property Left As Integer
        Get
            Left = fLeft
        End Get
        Set(value As Integer)
            fLeft = value
        End Set
    End Property
    Public Property Right As Integer
        Get
            Right = fRight
        End Get
        Set(value As Integer)
            fRight = value
        End Set
    End Property

    Public Property Start As Integer
        Get
            Start = fStart
        End Get
        Set(value As Integer)
            fStart = value
        End Set
    End Property
End Class

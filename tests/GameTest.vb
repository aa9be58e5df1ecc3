Imports System.Reflection

' The game's state is shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the game window and loads the game as Main's scene 0 does, then starts a game as scenes
''' 150 and 200 do; the window closes after each test.
''' </summary>
Public MustInherit Class GameTest
    Implements IDisposable

    Protected Sub New()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        oConfig = New Config With {.ShotButton = 0, .MisoButton = 1}
        WindowMode = 1
        DxInit()
        ImageLoad()
        Init()
        GameInit()
        PlayInit()
        Func = FUNC_MAIN
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DxLib_End()
    End Sub

    ''' <summary>
    ''' Holds these keys down, and none else, as the game window's key events would, and reads the
    ''' pad as Main does at the start of a frame.
    ''' </summary>
    Protected Sub Hold(ParamArray pKeys() As Keys)
        HeldKeys.Clear()
        HeldKeys.UnionWith(pKeys)
        ReadStick()
    End Sub

    ''' <summary>
    ''' Runs pScene once a frame, reading the held keys first, while Func stays at pFunc, at most
    ''' pMax frames; returns the frames run.
    ''' </summary>
    Protected Function RunScene(pScene As Action, pFunc As Integer, Optional pMax As Integer = 2000) As Integer
        Dim n As Integer
        Do While Func = pFunc And n < pMax
            ReadStick()
            pScene()
            n += 1
        Loop
        Return n
    End Function

    Protected Shared Function Alive(Of T)(pPool() As T) As T()
        Return pPool.Where(Function(o) o IsNot Nothing).ToArray()
    End Function

    ''' <summary>
    ''' Whether the music or effect with this BGM_ or SE_ id plays.
    ''' </summary>
    Protected Shared Function Playing(pId As Integer) As Boolean
        Dim oField = GetType(Fighter).Assembly.GetType("Sinryo.SoundModule").GetField("SndHnd", BindingFlags.NonPublic Or BindingFlags.Static)
        Return CheckSoundMem(oField.GetValue(Nothing)(pId)) = 1
    End Function
End Class

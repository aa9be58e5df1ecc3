' Shared constants: playfield rectangle, integer booleans, scene codes for Func, slot counts,
' spawn timing, scroll width, HP limits and sound indices.
Partial Module ValiableAndConstModule

    Public Const SCREEN_X = 0
    ''' <summary>
    ''' The playfield starts 40 pixels down and spans 640 by 400; sprites clamp or flag Out against
    ''' it.
    ''' </summary>
    Public Const SCREEN_Y = 40
    Public Const SCREEN_W = 640
    Public Const SCREEN_H = 400


    Public Const DTRUE = 1
    Public Const DFALSE = 0

    '_main_funcの定数
    Public Const FUNC_INIT = 0
    ''' <summary>
    ''' Scene codes only need to be distinct; Main's Select Case dispatches on them.
    ''' </summary>
    Public Const FUNC_TITLE = 100
    Public Const FUNC_GAMEINIT = 150
    Public Const FUNC_PLAYINIT = 200
    Public Const FUNC_MAIN = 300
    Public Const FUNC_CLEAR = 400
    Public Const FUNC_ALLCLEAR = 450
    Public Const FUNC_GAMEOVER = 500
    Public Const FUNC_QUIT = 600

    Public Const SHOTS_MAX = 100
    Public Const ENEMIES_MAX = 500
    Public Const BALLETS_MAX = 500
    Public Const POPERS_MAX = 100
    Public Const VANISHES_MAX = 500

    ''' <summary>
    ''' Poppers stop appearing after frame 6900.
    ''' </summary>
    Public Const ENEMYENTRYENDTIME = 6900
    Public Const ENEMYBOSSENTRYTIME = 7200

    Public Const BG_WIDTH = 1920

    Public Const HPMAX = 5
    Public Const STARTHP = 3

    ''' <summary>
    ''' BGM and SE share one index space 0..14 into SndHnd.
    ''' </summary>
    Public Const BGM_OP = 0
    Public Const BGM_STAGE1 = 1
    Public Const BGM_STAGE2 = 2
    Public Const BGM_STAGE3 = 3
    Public Const BGM_STAGE4 = 4
    Public Const BGM_STAGE5 = 5
    Public Const BGM_BOSS = 6
    Public Const BGM_GAMEOVER = 7
    Public Const BGM_ALLCLEAR = 8

    Public Const SE_SHOT = 9
    Public Const SE_MISO = 10
    Public Const SE_BOMB = 11
    Public Const SE_EXPLODE = 12
    Public Const SE_DAMAGE = 13
    Public Const SE_EXTEND = 14

End Module

''' <summary>
''' Loads the title, game-over and all-clear images once and hands their handles to the matching
''' screens in MainModule.
''' </summary>
Module TitleGameOverModule
    Private hnd(2) As Integer

    Private Const HND_TITLE = 0
    Private Const HND_GAMEOVER = 1
    Private Const HND_ALLCLEAR = 2

    ''' <summary>
    ''' Must run, via ImageLoad, before the getters return loaded handles.
    ''' </summary>
    Public Sub LoadSceneGraph()
        hnd(HND_TITLE) = mLoadGraph("m\title.jpg")
        hnd(HND_GAMEOVER) = mLoadGraph("m\gameover.jpg")
        hnd(HND_ALLCLEAR) = mLoadGraph("m\clear.png")
    End Sub

    Public Function GetTitleHnd() As Integer

        Return hnd(HND_TITLE)
    End Function

    Public Function GetGameOverHnd() As Integer
        Return hnd(HND_GAMEOVER)
    End Function

    Public Function GetAllClearHnd() As Integer
        Return hnd(HND_ALLCLEAR)
    End Function
End Module

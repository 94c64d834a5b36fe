Imports System.Windows.Forms
Imports Belrimex
Imports DxLibDLL
Imports Xunit

' The modules hold the game's state: one class runs its tests in turn.
Public Class GameTests

    ' Each test starts in stage 1 of a new game.
    Public Sub New()
        ' Keys left held by an earlier test would otherwise steer this one.
        DX.Held.Clear()
        Func = FUNC_INIT
        ' One frame in FUNC_INIT loads images and sounds; the two frames after it run PLAYINIT and
        ' STAGEINIT, leaving Func at FUNC_MAIN.
        DoFunc()
        Func = FUNC_PLAYINIT
        Frames(2)
    End Sub

    Sub Frames(pCount As Integer)
        For i As Integer = 1 To pCount
            DoFunc()
        Next
    End Sub

    Sub Hold(pKey As Keys, pFrames As Integer)
        DX.Held.Add(pKey)
        Frames(pFrames)
        DX.Held.Remove(pKey)
    End Sub

    ' Frames until the enemy catches the player, 1000 at most
    Function FramesToCatch() As Integer
        Dim vFrames As Integer = 0
        ' The cap ends the loop if the enemy never reaches the player.
        Do While Func = FUNC_MAIN AndAlso vFrames < 1000
            DoFunc()
            vFrames += 1
        Loop
        Return vFrames
    End Function

    <Fact>
    Sub TitleStartsOnSpaceAndQuitsOnEscape()
        Func = FUNC_TITLE
        Hold(Keys.Space, 1)
        Assert.Equal(FUNC_PLAYINIT, Func)
        Func = FUNC_TITLE
        Hold(Keys.Escape, 1)
        Assert.Equal(FUNC_QUIT, Func)
    End Sub

    <Fact>
    Sub ArrowWalksThePlayerUntilAWall()
        ' From column 1 the player runs right along row 1 until the wall at column 9 stops it on
        ' column 8.
        Hold(Keys.Right, 100)
        Assert.Equal(8, MapPX())
        Hold(Keys.Up, 10)
        Assert.Equal(START_Y, MapPY())
    End Sub

    <Fact>
    Sub EatingADotScoresAndRemovesIt()
        vHiscore = 0
        ' Four frames at 4 pixels move the player 16 pixels, which puts its centre in column 2,
        ' where the first dot is.
        Hold(Keys.Right, 4)
        Assert.Equal(DFALSE, IsDot(2, 1))
        Assert.Equal(10, vScore)
        Assert.Equal(10, vHiscore)
    End Sub

    <Fact>
    Sub LastDotClearsAndTheTimerStartsStage2Full()
        For vY As Integer = 0 To MAP_BOTTOM
            For vX As Integer = 0 To MAP_RIGHT
                ' Leaves only the dot at (2, 1), which the walk right then eats.
                If IsDot(vX, vY) = DTRUE AndAlso (vX <> 2 OrElse vY <> 1) Then EatDot(vX, vY)
            Next
        Next
        Hold(Keys.Right, 4)
        Assert.Equal(FUNC_CLEAR, Func)
        ' The clear still shows after 179 more frames; of the next two frames, one ends it and the
        ' other builds stage 2.
        Frames(179)
        Assert.Equal(FUNC_CLEAR, Func)
        Frames(2)
        Assert.Equal(2, vStage)
        Assert.Equal(DTRUE, IsDot(2, 1))
        Assert.Equal(START_X, MapPX())
    End Sub

    <Fact>
    Sub NoPlayerGivesMinusOne()
        ErasePlayer()
        Assert.Equal(-1, MapPX())
        Assert.Equal(-1, MapPY())
    End Sub

    <Fact>
    Sub EnemyCatchingThePlayerEndsTheGameAndTheHiscoreStays()
        vHiscore = 0
        Hold(Keys.Right, 4)
        FramesToCatch()
        Assert.Equal(FUNC_GAMEOVER, Func)
        ' MoveEnemy armed the timer with 180 frames, so exactly this many frames reach the title.
        Frames(180)
        Assert.Equal(FUNC_TITLE, Func)
        Assert.Equal(-1, MapPX())
        Func = FUNC_PLAYINIT
        Frames(2)
        ' A new game resets the score but keeps the high score.
        Assert.Equal(0, vScore)
        Assert.Equal(10, vHiscore)
    End Sub

    <Fact>
    Sub EnemyStaysWhileThereIsNoPlayer()
        Dim vFrames As Integer = FramesToCatch()
        Func = FUNC_STAGEINIT
        Frames(1)
        ErasePlayer()
        Frames(100)
        MakePlayer()
        ' With no player the enemy never moves, so the chase takes as many frames as it does from
        ' a fresh stage.
        Assert.Equal(vFrames, FramesToCatch())
    End Sub

    <Fact>
    Sub SpriteMoveClampsWithReviseAndSetsOutWithout()
        Dim vSprite As New Sprite With {.Revise = DTRUE}
        vSprite.Move(-5, SCREEN_H + 5)
        Assert.Equal(0.0, vSprite.X)
        Assert.Equal(CDbl(SCREEN_H), vSprite.Y)
        Assert.Equal(0, vSprite.Out)
        vSprite.Revise = DFALSE
        vSprite.Move(-5, 0)
        Assert.Equal(DTRUE, vSprite.Out)
    End Sub

End Class

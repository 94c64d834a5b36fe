Imports DxLibDLL

''' <summary>
''' Runs the game as a frame loop over the state number Func. Each frame clears the back buffer,
''' does one DoFunc step for the current state and flips the buffer, until the window closes or Func
''' becomes FUNC_QUIT. The clear and game-over states wait on the frame count that SetTimer arms and
''' CountTimer runs down.
''' </summary>
Module MainModule

    ' -------------------------------------------------------------------------------------------
    '     Main
    ' -------------------------------------------------------------------------------------------

    ' 残りフレーム数
    Dim vTimer As Integer

    Sub Main()
        WindowMode = DTRUE
        sTitle = "Belrimex"
        DX.ChangeWindowMode(WindowMode)
        DX.SetMainWindowText(sTitle)
        ' If the library fails to start, the loop never runs.
        If DX.DxLib_Init() = -1 Then Return
        DX.SetDrawScreen(DX.DX_SCREEN_BACK)

        Do While DX.ProcessMessage() = 0 AndAlso Func <> FUNC_QUIT
            DX.ClearDrawScreen()
            DoFunc()
            DX.ScreenFlip()
        Loop

        DX.DxLib_End()
    End Sub

    ' 1フレーム分、現在の処理番号の処理をする
    Sub DoFunc()
        Select Case Func
            Case FUNC_INIT
                LoadScreen()
                LoadSound()
                Func = FUNC_TITLE
            Case FUNC_TITLE
                DrawTitle()
                If (DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1) And DX.PAD_INPUT_10) <> 0 Then Func = FUNC_PLAYINIT
                If DX.CheckHitKey(DX.KEY_INPUT_ESCAPE) <> 0 Then Func = FUNC_QUIT
            Case FUNC_PLAYINIT
                vScore = 0
                vStage = 1
                Func = FUNC_STAGEINIT
            ' Rebuilding the map restores every dot, and the player and enemy go back to their
            ' start cells.
            Case FUNC_STAGEINIT
                MakeMap()
                MakePlayer()
                MakeEnemy()
                Func = FUNC_MAIN
            Case FUNC_MAIN
                MovePlayer()
                MoveEnemy()
                DrawGame()
            Case FUNC_CLEAR
                DrawGame()
                ' CountTimer decrements before it tests, so after SetTimer(180) the 180th call
                ' returns DTRUE.
                If CountTimer() = DTRUE Then
                    vStage += 1
                    Func = FUNC_STAGEINIT
                End If
            Case FUNC_GAMEOVER
                DrawGameOver()
                If CountTimer() = DTRUE Then
                    ErasePlayer()
                    EraseEnemy()
                    Func = FUNC_TITLE
                End If
        End Select
    End Sub

    Sub DrawGame()
        DrawMap()
        DrawPlayer()
        DrawEnemy()
        DrawInfo()
    End Sub

    ' タイマーをセットする処理
    Sub SetTimer(pFrames As Integer)
        vTimer = pFrames
    End Sub

    ' タイマーを1減らし、0になったらDTRUE
    Function CountTimer() As Integer
        vTimer -= 1
        ' A timer already at 0 or below fires on the next call.
        Return If(vTimer <= 0, DTRUE, DFALSE)
    End Function

End Module

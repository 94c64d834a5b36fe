' Loads the title and game-over images into handles, and the two screen routines draw them without
' transparency at SCREEN_X and SCREEN_Y. LoadScreen must run before either draw call. DrawInfo
' prints the score, the high score and the stage as text.
Imports DxLibDLL

Module ScreenModule

    ' -------------------------------------------------------------------------------------------
    '     Screen
    ' -------------------------------------------------------------------------------------------

    Dim hndTitle As Integer
    Dim hndGameOver As Integer


    ' 画像を読み込む処理
    Sub LoadScreen()
        hndTitle = DX.LoadGraph("m\title.jpg")
        hndGameOver = DX.LoadGraph("m\gameover.bmp")
    End Sub

    ' タイトル画面を表示する処理
    Sub DrawTitle()
        DX.DrawGraph(SCREEN_X, SCREEN_Y, hndTitle, DFALSE)
    End Sub

    ' ゲームオーバー画面を表示する処理
    Sub DrawGameOver()
        DX.DrawGraph(SCREEN_X, SCREEN_Y, hndGameOver, DFALSE)
    End Sub

    ' スコア/ハイスコア等表示する処理
    Sub DrawInfo()
        DX.DrawString(5, 0, "SCORE:", DX.GetColor(255, 0, 0))
        ' The format pads to seven digits, so 1234 is shown as "0001234".
        DX.DrawString(65, 0, Format(vScore, "0000000"), DX.GetColor(255, 255, 255))
        DX.DrawString(320, 0, "HI-SC:", DX.GetColor(255, 0, 0))
        DX.DrawString(385, 0, Format(vHiscore, "0000000"), DX.GetColor(255, 255, 255))
        DX.DrawString(5, 450, "STAGE:", DX.GetColor(255, 0, 0))
        ' Str puts a leading space before a non-negative number, so stage 3 prints as " 3".
        DX.DrawString(65, 450, Str(vStage), DX.GetColor(255, 255, 255))
    End Sub

End Module

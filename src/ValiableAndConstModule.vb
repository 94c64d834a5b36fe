''' <summary>
''' Defines the game's shared constants and global state in a Module, so every member is shared and
''' reachable unqualified from the rest of the program. It covers screen geometry, integer truth
''' values, processing-step numbers, sound-effect indices, map edges, and the stage and score
''' counters. Func, WindowMode, sTitle and the score fields are mutable globals that are not
''' initialized here, so each starts at its type's default.
''' </summary>
Module ValiableAndConstModule


    ' *******************************************************************************************
    '     定数・変数定義
    ' *******************************************************************************************

    ' -------------------------------------------------------------------------------------------
    '     表示関連
    ' -------------------------------------------------------------------------------------------

    ' 表示位置
    Public Const SCREEN_X As Integer = 0
    Public Const SCREEN_Y As Integer = 0

    ' 表示幅/高さ
    Public Const SCREEN_W As Integer = 640
    ''' <summary>
    ''' Width and height are 640 by 480, a 4:3 ratio.
    ''' </summary>
    Public Const SCREEN_H As Integer = 480

    ' 真、偽
    Public Const DTRUE As Integer = 1
    ''' <summary>
    ''' These are Integers, not Booleans, so comparing a value with DTRUE matches only 1 and not
    ''' other nonzero numbers.
    ''' </summary>
    Public Const DFALSE As Integer = 0

    ' ウィンドウモード
    Public WindowMode As Integer

    ' タイトル
    Public sTitle As String


    ' -------------------------------------------------------------------------------------------
    '     関数関連
    ' -------------------------------------------------------------------------------------------

    ' 処理番号の定義
    Public Const FUNC_INIT As Integer = 0 ' 初期化
    ''' <summary>
    ''' The step numbers are distinct and spaced by 100, with stage initialization at 250 between
    ''' play initialization and main processing.
    ''' </summary>
    Public Const FUNC_TITLE As Integer = 100 ' タイトル画面
    Public Const FUNC_PLAYINIT As Integer = 200 ' プレイ初期化
    Public Const FUNC_STAGEINIT As Integer = 250 ' ステージ初期化
    Public Const FUNC_MAIN As Integer = 300 ' メイン処理
    Public Const FUNC_CLEAR As Integer = 400 ' ゲームクリア
    Public Const FUNC_GAMEOVER As Integer = 500 ' ゲームオーバー
    Public Const FUNC_QUIT As Integer = 600 ' ゲームを抜ける

    ' 現在の処理番号
    Public Func As Integer


    ' -------------------------------------------------------------------------------------------
    '     サウンド関連
    ' -------------------------------------------------------------------------------------------

    ' 効果音の定義
    Public Const SND_EAT As Integer = 0 ' ドットを食べる
    ''' <summary>
    ''' Sound indices run consecutively from 0, so the three effects occupy 0 to 2.
    ''' </summary>
    Public Const SND_CLEAR As Integer = 1 ' ゲームクリア
    Public Const SND_GAMEOVER As Integer = 2 ' ゲームオーバー


    ' -------------------------------------------------------------------------------------------
    '     マップ関連
    ' -------------------------------------------------------------------------------------------

    ' マップの右端/下端の位置
    Public Const MAP_RIGHT As Integer = 19
    ''' <summary>
    ''' These are inclusive edge positions, so a loop from 0 to MAP_RIGHT visits 20 columns and one
    ''' from 0 to MAP_BOTTOM visits 13 rows.
    ''' </summary>
    Public Const MAP_BOTTOM As Integer = 12


    ' -------------------------------------------------------------------------------------------
    '     スコア関連
    ' -------------------------------------------------------------------------------------------

    Public vStage As Integer
    ''' <summary>
    ''' With no initializer, stage, score and high score all start at 0.
    ''' </summary>
    Public vScore As Integer
    Public vHiscore As Integer

End Module

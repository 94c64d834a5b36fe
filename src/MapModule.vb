Imports DxLibDLL

''' <summary>
''' Holds the maze as a grid of characters: '#' for walls, '.' for dots and anything else for open
''' floor. MakeMap copies the layout into vMap at the start of each stage. IsWall and IsDot read the
''' grid by column and row, EatDot blanks a cell and adds to the score, and EatAll reports when no
''' dot is left.
''' </summary>
Module MapModule

    ' -------------------------------------------------------------------------------------------
    '     Map
    ' -------------------------------------------------------------------------------------------

    ' マスの大きさ、マップの上端 (SCORE の行の下)
    Public Const CELL As Integer = 32
    Public Const MAP_Y As Integer = 32

    ' プレイヤーの開始マス
    Public Const START_X As Integer = 1
    Public Const START_Y As Integer = 1

    ' 敵の開始マス
    Public Const ENEMY_X As Integer = 18
    Public Const ENEMY_Y As Integer = 11

    ' #: 壁 .: ドット
    ReadOnly sLayout() As String = {
        "####################",
        "# .......##........#",
        "#.##.###.##.###.##.#",
        "#..................#",
        "#.##.#.######.#.##.#",
        "#....#...##...#....#",
        "####.###.##.###.####",
        "#....#........#....#",
        "#.##.#.######.#.##.#",
        "#..................#",
        "#.##.###.##.###.##.#",
        "#........##........#",
        "####################"}

    Dim vMap(MAP_BOTTOM)() As Char

    ' ドットをすべて置く処理
    Sub MakeMap()
        For vY As Integer = 0 To MAP_BOTTOM
            ' ToCharArray gives fresh arrays, so eaten dots never change sLayout and each stage
            ' starts full.
            vMap(vY) = sLayout(vY).ToCharArray()
        Next
    End Sub

    ' マップを描く処理
    Sub DrawMap()
        For vY As Integer = 0 To MAP_BOTTOM
            For vX As Integer = 0 To MAP_RIGHT
                Dim vPX As Integer = vX * CELL
                ' Rows sit below the score line, so cell (1, 2) is drawn from pixel (32, 96).
                Dim vPY As Integer = MAP_Y + vY * CELL
                If IsWall(vX, vY) = DTRUE Then
                    DX.DrawBox(vPX, vPY, vPX + CELL, vPY + CELL, DX.GetColor(0, 0, 255), DTRUE)
                ElseIf IsDot(vX, vY) = DTRUE Then
                    ' Draws a 4 by 4 dot centred in the 32-pixel cell.
                    DX.DrawBox(vPX + 14, vPY + 14, vPX + 18, vPY + 18, DX.GetColor(255, 255, 255), DTRUE)
                End If
            Next
        Next
    End Sub

    Function IsWall(pX As Integer, pY As Integer) As Integer
        ' The grid is indexed row first, then column.
        Return If(vMap(pY)(pX) = "#"c, DTRUE, DFALSE)
    End Function

    Function IsDot(pX As Integer, pY As Integer) As Integer
        Return If(vMap(pY)(pX) = "."c, DTRUE, DFALSE)
    End Function

    ' ドットを食べる処理
    Sub EatDot(pX As Integer, pY As Integer)
        ' A space is neither wall nor dot, so the cell no longer counts for IsDot or EatAll.
        vMap(pY)(pX) = " "c
        vScore += 10
        If vScore > vHiscore Then vHiscore = vScore
        PlaySE(SND_EAT)
    End Sub

    Function EatAll() As Integer
        For Each vRow As Char() In vMap
            If Array.IndexOf(vRow, "."c) >= 0 Then Return DFALSE
        Next
        Return DTRUE
    End Function

End Module

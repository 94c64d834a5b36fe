''' <summary>
''' Chases the player along a shortest maze path. Each frame MoveEnemy numbers the open cells
''' outward from the player's cell, moves the enemy toward a neighbour one step closer, and ends the
''' game once both stand in the same cell. DrawEnemy and MoveEnemy do nothing until MakeEnemy has
''' set the enemy.
''' </summary>
Module EnemyModule

    ' -------------------------------------------------------------------------------------------
    '     Enemy
    ' -------------------------------------------------------------------------------------------

    Dim oEnemy As Enemy

    ' 右、左、下、上
    ReadOnly vSteps(,) As Integer = {{1, 0}, {-1, 0}, {0, 1}, {0, -1}}

    ' 敵を作る処理
    Sub MakeEnemy()
        oEnemy = New Enemy()
    End Sub

    ' 敵を消す処理
    Sub EraseEnemy()
        oEnemy = Nothing
    End Sub

    ' 敵を描く処理
    Sub DrawEnemy()
        If oEnemy Is Nothing = False Then
            oEnemy.DrawEx()
        End If
    End Sub

    ' 敵を迷路の最短路でプレイヤーへ動かす処理
    Sub MoveEnemy()
        Dim vPX As Integer = MapPX()
        Dim vPY As Integer = MapPY()
        ' With no player MapPX gives -1, so the enemy stands still.
        If oEnemy Is Nothing OrElse vPX < 0 Then Return

        ' One more than the steps from the player's cell; 0 for walls
        Dim vDist(MAP_RIGHT, MAP_BOTTOM) As Integer
        Dim vQueue As New Queue(Of Integer())
        vDist(vPX, vPY) = 1
        vQueue.Enqueue({vPX, vPY})
        Do While vQueue.Count > 0
            Dim vCell As Integer() = vQueue.Dequeue()
            For i As Integer = 0 To 3
                Dim vX As Integer = vCell(0) + vSteps(i, 0)
                Dim vY As Integer = vCell(1) + vSteps(i, 1)
                ' A cell that already has a distance is never queued again, so the search ends
                ' once every reachable open cell is numbered.
                If vDist(vX, vY) = 0 AndAlso IsWall(vX, vY) = DFALSE Then
                    vDist(vX, vY) = vDist(vCell(0), vCell(1)) + 1
                    vQueue.Enqueue({vX, vY})
                End If
            Next
        Loop

        Dim vEX As Integer = oEnemy.MapX()
        Dim vEY As Integer = oEnemy.MapY()
        For i As Integer = 0 To 3
            ' Directions are tried right, left, down, up, and the first match wins. With the
            ' player at (1, 1) and the enemy at (3, 1), the distances are 1, 2 and 3, so the enemy
            ' steps left. A distance of 1 (same cell) or 0 (walled off) moves nothing.
            If vDist(vEX, vEY) > 1 AndAlso vDist(vEX + vSteps(i, 0), vEY + vSteps(i, 1)) = vDist(vEX, vEY) - 1 Then
                oEnemy.MoveEx(vSteps(i, 0), vSteps(i, 1))
                Exit For
            End If
        Next

        ' プレイヤーを捕まえたらゲームオーバー
        If oEnemy.MapX() = vPX AndAlso oEnemy.MapY() = vPY Then
            SetTimer(180)
            PlaySE(SND_GAMEOVER)
            Func = FUNC_GAMEOVER
        End If
    End Sub

End Module

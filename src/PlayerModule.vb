' Keeps a single player for the game: MakePlayer and ErasePlayer create and drop it, and the other
' routines do nothing, or return -1, while no player exists. Each frame MovePlayer reads the
' keypad, picks one direction, moves the player, and then looks at the map cell under the player.
' If that cell has a dot, the dot is eaten. When no dots remain, it sets a 180 timer, plays the
' clear sound and switches Func to the clear state.
Option Strict On
Option Explicit On

Imports DxLibDLL

Module PlayerModule
    ' http://dxlib.o.oo7.jp/
    ' -------------------------------------------------------------------------------------------
    '     Player
    ' -------------------------------------------------------------------------------------------

    Dim oPlayer As Player

    ' プレイヤーを作る処理
    Sub MakePlayer()
        oPlayer = New Player()
    End Sub

    ' プレイヤーを消す処理
    Sub ErasePlayer()
        oPlayer = Nothing
    End Sub

    ' プレイヤーを描く処理
    Sub DrawPlayer()
        If oPlayer Is Nothing = False Then
            oPlayer.DrawEx()
        End If
    End Sub

    ' プレイヤーをキー入力で移動させる処理
    Sub MovePlayer()
        Dim vKey As Integer
        Dim vVX As Integer
        Dim vVY As Integer

        If oPlayer Is Nothing = False Then

            ' The return value is a bitmask, so several directions can be held at once and each is
            ' tested on its own.
            vKey = DX.GetJoypadInputState(DX.DX_INPUT_KEY_PAD1) ' キーの入力情報を取得

            If (vKey And DX.PAD_INPUT_UP) <> 0 Then ' 上
                vVX = 0
                vVY = -1
            End If

            If (vKey And DX.PAD_INPUT_DOWN) <> 0 Then ' 下
                vVX = 0
                vVY = 1
            End If

            If (vKey And DX.PAD_INPUT_LEFT) <> 0 Then ' 左
                vVX = -1
                vVY = 0
            End If

            ' The direction checks run in order, so a later one overwrites an earlier one: right
            ' beats left, which beats down, which beats up. For example, up plus right gives (1,
            ' 0).
            If (vKey And DX.PAD_INPUT_RIGHT) <> 0 Then ' 右
                vVX = 1
                vVY = 0
            End If

            ' With no direction key held, both locals are still 0 from procedure entry, so the
            ' player is moved by (0, 0).
            oPlayer.MoveEx(vVX, vVY)

            ' パックマンがドットを食べていたら
            Dim vX As Integer = oPlayer.MapX()
            Dim vY As Integer = oPlayer.MapY()

            If IsDot(vX, vY) = DTRUE Then

                EatDot(vX, vY) ' ドットを食べる

                If EatAll() = DTRUE Then ' ドットをすべて食べた？
                    SetTimer(180) ' タイマーセット
                    PlaySE(SND_CLEAR) ' クリア音再生
                    Func = FUNC_CLEAR ' ゲームクリア状態
                    ' Returns at once, so no more work is done in this frame after the switch to
                    ' the clear state.
                    Return
                End If
            End If
        End If
    End Sub

    ' プレイヤーのマップ番号Xを返す
    Function MapPX() As Integer
        If oPlayer Is Nothing = False Then
            Return oPlayer.MapX()
        Else
            ' When no player exists, it answers -1 instead of a map number.
            Return -1
        End If
    End Function

    ' プレイヤーのマップ番号Yを返す
    Function MapPY() As Integer
        If oPlayer Is Nothing = False Then
            Return oPlayer.MapY()
        Else
            Return -1
        End If
    End Function

End Module

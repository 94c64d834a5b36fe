' The enemy walks the maze as the player does, at half its speed.
Public Class Enemy
    Inherits Player

    Public Sub New()
        MyBase.New("m\enemy.png", ENEMY_X, ENEMY_Y)
        fSpeed = 2
    End Sub
End Class

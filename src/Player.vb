Imports DxLibDLL
Public Class Player
    Inherits Sprite

    ' Pixels a frame; a whole number of steps makes a cell.
    Protected fSpeed As Integer = 4

    Public Sub New()
        MyClass.New("m\player.png", START_X, START_Y)
    End Sub

    ' Loads its image and stands on the cell (pX, pY).
    Protected Sub New(pFile As String, pX As Integer, pY As Integer)
        Handle = DX.LoadGraph(pFile)
        X = pX * CELL
        Y = MAP_Y + pY * CELL
        Revise = DTRUE
    End Sub

    Public Sub DrawEx()
        Draw()
    End Sub

    ' Walks one step, never into a wall cell. Off its row or column across the way asked, it
    ' first slides onto the nearer one.
    Public Sub MoveEx(pVX As Integer, pVY As Integer)
        Dim vX As Integer = CInt(X)
        Dim vY As Integer = CInt(Y) - MAP_Y
        If pVX <> 0 AndAlso vY Mod CELL <> 0 Then
            pVX = 0
            pVY = If(vY Mod CELL < CELL \ 2, -1, 1)
        ElseIf pVY <> 0 AndAlso vX Mod CELL <> 0 Then
            pVX = If(vX Mod CELL < CELL \ 2, -1, 1)
            pVY = 0
        End If
        vX += pVX * fSpeed
        vY += pVY * fSpeed
        If IsWall(vX \ CELL, vY \ CELL) = DFALSE AndAlso IsWall((vX + CELL - 1) \ CELL, (vY + CELL - 1) \ CELL) = DFALSE Then
            Move(pVX * fSpeed, pVY * fSpeed)
        End If
    End Sub

    ' The cell that holds its centre
    Public Function MapX() As Integer
        Return (CInt(X) + CELL \ 2) \ CELL
    End Function

    Public Function MapY() As Integer
        Return (CInt(Y) - MAP_Y + CELL \ 2) \ CELL
    End Function
End Class

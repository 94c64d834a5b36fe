' Stand-in for the DxLib game library (a Windows DLL): only the calls that Belrimex makes. It draws
' on a 640 x 480 back buffer that ScreenFlip shows in a Windows Forms window. It has no sound
' device: playing a sound writes the file's name on standard output.
Imports System.Drawing
Imports System.Windows.Forms

Public Class DX
    Public Const DX_INPUT_KEY_PAD1 = &H1001, PAD_INPUT_DOWN = 1, PAD_INPUT_LEFT = 2, PAD_INPUT_RIGHT = 4
    Public Const PAD_INPUT_UP = 8, PAD_INPUT_10 = &H2000, KEY_INPUT_ESCAPE = 1, DX_SCREEN_BACK = -2, DX_PLAYTYPE_BACK = 1

    ' The keys held down, as the window's key events set them
    Public Shared ReadOnly Held As New HashSet(Of Keys)
    Shared ReadOnly fPads As New Dictionary(Of Keys, Integer) From {
        {Keys.Down, PAD_INPUT_DOWN}, {Keys.Left, PAD_INPUT_LEFT}, {Keys.Right, PAD_INPUT_RIGHT},
        {Keys.Up, PAD_INPUT_UP}, {Keys.Space, PAD_INPUT_10}}
    Shared ReadOnly fGraphs As New List(Of Image), fSounds As New List(Of String)
    Shared ReadOnly fBack As New Bitmap(640, 480), fG As Graphics = Graphics.FromImage(fBack)
    Shared ReadOnly fFont As New Font(FontFamily.GenericMonospace, 12, GraphicsUnit.Pixel)
    Shared ReadOnly fClock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
    Shared fForm As Form, fText As String

    ' The stand-in has only the windowed mode.
    Public Shared Sub ChangeWindowMode(pFlag As Integer)
    End Sub

    Public Shared Sub SetMainWindowText(pText As String)
        fText = pText
    End Sub

    Public Shared Function DxLib_Init() As Integer
        fForm = New Form With {.Text = fText, .ClientSize = fBack.Size, .KeyPreview = True}
        AddHandler fForm.KeyDown, Sub(s, e) Held.Add(e.KeyCode)
        AddHandler fForm.KeyUp, Sub(s, e) Held.Remove(e.KeyCode)
        AddHandler fForm.Paint, Sub(s, e) e.Graphics.DrawImage(fBack, 0, 0)
        fForm.Show()
        Return 0
    End Function

    Public Shared Sub DxLib_End()
        fForm.Dispose()
    End Sub

    ' -1 once the window is closed
    Public Shared Function ProcessMessage() As Integer
        Application.DoEvents()
        Return If(fForm.Visible, 0, -1)
    End Function

    ' Drawing always goes to the back buffer.
    Public Shared Sub SetDrawScreen(pScreen As Integer)
    End Sub

    Public Shared Sub ClearDrawScreen()
        fG.Clear(Color.Black)
    End Sub

    ' Shows the back buffer, at most 60 times a second
    Public Shared Sub ScreenFlip()
        fForm.Refresh()
        Threading.Thread.Sleep(CInt(Math.Max(0, 16 - fClock.ElapsedMilliseconds)))
        fClock.Restart()
    End Sub

    Public Shared Function GetJoypadInputState(pInputType As Integer) As Integer
        Dim vPad As Integer = 0
        For Each vKey In Held.Where(AddressOf fPads.ContainsKey)
            vPad = vPad Or fPads(vKey)
        Next
        Return vPad
    End Function

    Public Shared Function CheckHitKey(pKeyCode As Integer) As Integer
        Return If(pKeyCode = KEY_INPUT_ESCAPE AndAlso Held.Contains(Keys.Escape), 1, 0)
    End Function

    ' -1 for a file it cannot load
    Public Shared Function LoadGraph(pFile As String) As Integer
        Try
            fGraphs.Add(Image.FromFile(LocalPath(pFile)))
            Return fGraphs.Count - 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Shared Sub GetGraphSize(pHandle As Integer, ByRef pW As Integer, ByRef pH As Integer)
        If pHandle < 0 Then Return
        pW = fGraphs(pHandle).Width
        pH = fGraphs(pHandle).Height
    End Sub

    Public Shared Sub DrawGraph(pX As Integer, pY As Integer, pHandle As Integer, pTransFlag As Integer)
        If pHandle >= 0 Then fG.DrawImage(fGraphs(pHandle), pX, pY, fGraphs(pHandle).Width, fGraphs(pHandle).Height)
    End Sub

    Public Shared Function GetColor(pRed As Integer, pGreen As Integer, pBlue As Integer) As Integer
        Return &HFF000000 Or (pRed << 16) Or (pGreen << 8) Or pBlue
    End Function

    Public Shared Sub DrawString(pX As Integer, pY As Integer, pText As String, pColor As Integer)
        fG.DrawString(pText, fFont, New SolidBrush(Color.FromArgb(pColor)), pX, pY)
    End Sub

    Public Shared Sub DrawBox(pX1 As Integer, pY1 As Integer, pX2 As Integer, pY2 As Integer, pColor As Integer, pFillFlag As Integer)
        fG.FillRectangle(New SolidBrush(Color.FromArgb(pColor)), pX1, pY1, pX2 - pX1, pY2 - pY1)
    End Sub

    ' -1 for a file that is not there
    Public Shared Function LoadSoundMem(pFile As String) As Integer
        If Not IO.File.Exists(LocalPath(pFile)) Then Return -1
        fSounds.Add(pFile)
        Return fSounds.Count - 1
    End Function

    Public Shared Sub PlaySoundMem(pHandle As Integer, pPlayType As Integer)
        If pHandle >= 0 Then Console.WriteLine(fSounds(pHandle))
    End Sub

    Shared Function LocalPath(pFile As String) As String
        Return pFile.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function
End Class

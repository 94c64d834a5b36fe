' Holds an image handle with a position and size. Move adds a velocity and then either pulls the
' sprite back inside the screen or raises Out, depending on Revise. Setting Handle also reads the
' image size. Handle should be set before Move, because the right and bottom edge checks use that
' width and height.
Imports DxLibDLL
Public Class Sprite
      Private fHandle As Integer
      Private fX, fY As Double
      Private fW, fH As Double
      ''' <summary>
      ''' Compared with DTRUE: when set, edge overruns are clamped; otherwise they raise fOut.
      ''' </summary>
      Private fHosei As Integer
      ''' <summary>
      ''' Set to DTRUE by Move when the sprite crosses an edge while clamping is off. Nothing in
      ''' this class resets it.
      ''' </summary>
      Private fOut As Integer


      Public Sub New()



      End Sub

      Public Sub Draw()
          ' The position is held as Double and converted to whole pixels here, and DTRUE draws the
          ' image with transparency.
          DX.DrawGraph(CInt(fX), CInt(fY), fHandle, DTRUE)
      End Sub

      Sub Move(pVX As Double, pVY As Double)

          fX += pVX
          fY += pVY

          If fX < 0 Then
              If fHosei = DTRUE Then
                  fX = 0
              Else
                  fOut = DTRUE
              End If
          End If
          ' The right edge is tested with the width. For example, a 32-wide sprite at SCREEN_W -
          ' 30 is clamped back to SCREEN_W - 32.
          If fX + fW > SCREEN_W Then
              If fHosei = DTRUE Then
                  fX = SCREEN_W - fW
              Else
                  fOut = DTRUE
              End If
          End If

          If fY < 0 Then
              If fHosei = DTRUE Then
                  fY = 0
              Else
                  fOut = DTRUE
              End If
          End If
          If fY + fH > SCREEN_H Then
              If fHosei = DTRUE Then
                  fY = SCREEN_H - fH
              Else
                  fOut = DTRUE
              End If
          End If
      End Sub

      Public Property Handle
          Get
              Return fHandle
          End Get
          Set(value)
              fHandle = value
              ' Reads the new image's width and height into fW and fH, which Width, Height and
              ' Move then use.
              DX.GetGraphSize(fHandle, fW, fH)
          End Set
      End Property
      Public Property X
          Get
              Return fX
          End Get
          Set(value)
              fX = value
          End Set
      End Property
      Public Property Y
          Get
              Return fY
          End Get
          Set(value)
              fY = value
          End Set
      End Property
      Public ReadOnly Property Width
          Get
              Return fW
          End Get
      End Property
      Public ReadOnly Property Height
          Get
              Return fH
          End Get
      End Property
      Public Property Revise
          Get
              Return fHosei
          End Get
          Set(value)
              fHosei = value
          End Set
      End Property
      Public ReadOnly Property Out
          Get
              Return fOut
          End Get
      End Property
  End Class

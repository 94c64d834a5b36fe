Imports DxLibDLL

''' <summary>
''' Loads three sound effects into handles indexed by their SND numbers and plays one by number;
''' LoadSound must run before PlaySE.
''' </summary>
Module SoundModule

    ' -------------------------------------------------------------------------------------------
    '     Sound
    ' -------------------------------------------------------------------------------------------

    Dim hndSE(SND_GAMEOVER) As Integer

    ' 効果音を読み込む処理
    Sub LoadSound()
        hndSE(SND_EAT) = DX.LoadSoundMem("m\eat.wav")
        hndSE(SND_CLEAR) = DX.LoadSoundMem("m\clear.wav")
        hndSE(SND_GAMEOVER) = DX.LoadSoundMem("m\gameover.wav")
    End Sub

    ' 効果音を鳴らす処理
    Sub PlaySE(pNo As Integer)
        ' The sound plays in the background, so the frame loop is not held up.
        DX.PlaySoundMem(hndSE(pNo), DX.DX_PLAYTYPE_BACK)
    End Sub

End Module

''' <summary>
''' Plays the named sound once, loading it through Core's Content from "Sounds\".
''' </summary>
Public Class SoundManager

    Public Shared Sub PlaySound(ByVal Name As String)
        Content.Load(Of SoundEffect)("Sounds\" & Name).Play()
    End Sub

End Class

''' <summary>
''' A sign drawn on its PokeBill for a set number of frames, moving up for a Direction of 1 and
''' down for -1.
''' </summary>
Public Class BattleAnimation

    Public PokeBill As PokeBill
    Public Direction As Integer
    Public Frames As Integer = 60

    Public Sub New(ByVal PokeBill As PokeBill, ByVal Direction As Integer)
        Me.PokeBill = PokeBill
        Me.Direction = Direction
    End Sub

    ''' <summary>
    ''' Draws one frame and counts it; the animation is over when Frames reaches 0.
    ''' </summary>
    Public Sub Draw()
        SpriteBatch.DrawString(mainFont, If(Direction > 0, "+", "-"), PokeBill.Position + New Vector2(58, 50 - Direction * (60 - Frames)), Color.Red)
        Frames -= 1
    End Sub

End Class

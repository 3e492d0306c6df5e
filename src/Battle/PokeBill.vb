''' <summary>
''' A Pokémon's place on the battle screen. Its sprite is a blank box drawn from the menu border.
''' </summary>
Public Class PokeBill

    Public Position As Vector2

    Public Sub New(ByVal Position As Vector2)
        Me.Position = Position
    End Sub

    Public Sub Draw()
        Canvas.DrawImageBorder(Textures.GetTexture("GUI\Menus\Menu", New Rectangle(0, 0, 48, 48), ""), 2, _
                               New Rectangle(CInt(Position.X), CInt(Position.Y), 128, 128))
    End Sub

End Class
